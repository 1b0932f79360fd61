' Stud-rail list that is an IList(Of IStudRail), adding counts by rail kind, a placing setting,
' XML loading, cloning and sorting.
Imports System.ComponentModel
Imports SellaVia.Data

<TypeConverter(GetType(ExpandableObjectConverter))> Public Interface IRailList
    Inherits IList(Of IStudRail)

    ReadOnly Property IntermediateAreaCount As Integer

    ReadOnly Property DefaultRailCount As Integer

    ReadOnly Property IntermediateRailCount As Integer

    ReadOnly Property ConstructiveRailCount As Integer

    Property Placing As ElementPlacing

    Sub AddFromXML(xmlNode As Xml.XmlNode)

    Function Clone() As IRailList
    Function GetEnumeratorNonGeneric() As Collections.IEnumerator

    ''' <summary>
    ''' Takes no comparer; the elements are IComparable(Of IStudrailPosition) through
    ''' IStudrailPosition.
    ''' </summary>
    Sub Sort()

End Interface
