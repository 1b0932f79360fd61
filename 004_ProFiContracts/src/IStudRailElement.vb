' One stud-rail element: anchors, distance to the insert point, length, strip width and thickness,
' and marking, with XML values.
Imports System.ComponentModel
Imports ProFi.Contracts.StudRailList.Anchors.Interfaces
Imports SellaVia.Data

Public Interface IStudRailElement
    Inherits IDataXMLValues

    <TypeConverter(GetType(ExpandableObjectConverter))> ReadOnly Property Anchors As List(Of IAnchor)
    Property DistanceToInsertPoint As Double

    ReadOnly Property Length As Double

    ReadOnly Property StripWidth As Double
    ReadOnly Property StripThickness As Double

    Property Marking As String

    ''' <summary>
    ''' Unlike IStudRail.Create, the rail type here is passed as a String, together with an HDBArt
    ''' value.
    ''' </summary>
    Sub Create(ByVal xP As Double, ByVal yP As Double, ByVal studrailType As String, ByVal type As EnumDictionary.HDBArt)

End Interface
