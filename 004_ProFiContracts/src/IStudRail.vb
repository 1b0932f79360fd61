' A stud rail made of rail elements, with length, marking, distance to the insert point and rail
' type. It can be cloned, moved or created from HDB calculation results. Its insert point and
' direction come from IStudrailPosition, which also makes rails comparable for sorting, and XML
' values come from IDataXMLValues.
Imports System.ComponentModel
Imports ProFi.Contracts.StudRailList.Elements.Interfaces
Imports SellaVia.Data

<TypeConverter(GetType(ExpandableObjectConverter))> Public Interface IStudRail
    Inherits IStudrailPosition
    Inherits IDataXMLValues

    Function Clone() As IStudRail
    <TypeConverter(GetType(ExpandableObjectConverter))> ReadOnly Property Elements As List(Of IStudRailElement)

    ReadOnly Property Length As Double

    Property Marking As String

    ReadOnly Property DistanceToInsertPoint As Double

    ReadOnly Property RailType As StudRailType

    ''' <summary>
    ''' Moves the insert point to (x, y).
    ''' </summary>
    Sub MoveTo(ByVal x As Double, ByVal y As Double)

    ''' <summary>
    ''' The second overload adds an explicit Vector2D pivot for the angle.
    ''' </summary>
    Sub MoveDrive(ByVal dx As Double, ByVal dy As Double, ByVal angle As Double)
    Sub MoveDrive(ByVal dx As Double, ByVal dy As Double, ByVal angle As Double, ByVal pivot As SellaVia.Math.Vector2D)

    ''' <summary>
    ''' The four Create overloads cover every combination of an optional Double start distance and
    ''' an optional StudRailType after the point and results.
    ''' </summary>
    Sub Create(ByVal xP As Double, ByVal yP As Double, ByVal results As ICalculationResultsHDB)
    Sub Create(ByVal xP As Double, ByVal yP As Double, ByVal results As ICalculationResultsHDB, ByVal railType As StudRailType)
    Sub Create(ByVal xP As Double, ByVal yP As Double, ByVal results As ICalculationResultsHDB, ByVal startDistance As Double)
    Sub Create(ByVal xP As Double, ByVal yP As Double, ByVal results As ICalculationResultsHDB, ByVal startDistance As Double, ByVal railType As StudRailType)

End Interface
