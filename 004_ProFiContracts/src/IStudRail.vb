Imports System.ComponentModel
Imports ProFi.Contracts.StudRailList.Elements.Interfaces
Imports SellaVia.Data

''' <summary>
''' A rail is also a position, so it carries InsertPoint and Direction and sorts through
''' IStudrailPosition.
''' </summary>
<TypeConverter(GetType(ExpandableObjectConverter))> Public Interface IStudRail
    Inherits IStudrailPosition
    Inherits IDataXMLValues

    ''' <summary>
    ''' Clone is typed to return IStudRail, so no cast is needed, unlike ICloneable.
    ''' </summary>
    Function Clone() As IStudRail
    <TypeConverter(GetType(ExpandableObjectConverter))> ReadOnly Property Elements As List(Of IStudRailElement)

    ReadOnly Property Length As Double

    Property Marking As String

    ''' <summary>
    ''' Read-only on the rail, but writable on each IStudRailElement.
    ''' </summary>
    ReadOnly Property DistanceToInsertPoint As Double

    ReadOnly Property RailType As StudRailType

    ''' <summary>
    ''' The only member here for changing the rail's location.
    ''' </summary>
    Sub MoveTo(ByVal x As Double, ByVal y As Double)

End Interface
