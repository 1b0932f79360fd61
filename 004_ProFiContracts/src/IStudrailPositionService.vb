' Service holding stud-rail position sets, breakpoint positions and motion corridors, with a
' diagonal-count setting, a manipulation flag and tangential-distance queries.
Imports System.ComponentModel
Imports ProFi.Contracts.ShearHead.Enumerations
Imports SellaVia.Math

<TypeConverter(GetType(ExpandableObjectConverter))> Public Interface IStudrailPositionService
    Inherits IService


    Property MaxDiagonalsCount As Integer

    ReadOnly Property IsArrangementManipulated As Boolean

    <TypeConverter(GetType(ExpandableObjectConverter))> ReadOnly Property ListOfStudrailPositions As List(Of IStudrailPositions)

    <TypeConverter(GetType(ExpandableObjectConverter))> ReadOnly Property ListOfBreakpointPosition As List(Of IBreakpointPosition)

    ''' <summary>
    ''' Takes the position set explicitly; IStudrailPositions offers the same queries on itself with
    ''' only the distance.
    ''' </summary>
    Function GetMaxTangentialDistance(ByVal studrailPositions As IStudrailPositions, ByVal distanceFromInsertPoint As Double) As Double
    Function GetMinTangentialDistance(ByVal studrailPositions As IStudrailPositions, ByVal distanceFromInsertPoint As Double) As Double

    Sub Init()

    ''' <summary>
    ''' The overloads combine three choices: no selector, an arrangement name, or a count; then
    ''' optionally a rail length with a maximum rail distance, always as a pair; then, only
    ''' alongside that pair, a steel shear head.
    ''' </summary>
    Sub Create()
    Sub Create(studrailLength As Double, maxStudRailDistance As Double)
    Sub Create(arrangementName As String)
    Sub Create(arrangementName As String, studrailLength As Double, maxStudRailDistance As Double)
    Sub Create(count As Integer)
    Sub Create(count As Integer, studrailLength As Double, maxStudRailDistance As Double)
    Sub Create(studrailLength As Double, maxStudRailDistance As Double, steelShearHead As ISSHProperties)
    Sub Create(count As Integer, studrailLength As Double, maxStudRailDistance As Double, steelShearHead As ISSHProperties)
    Sub Create(arrangementName As String, studrailLength As Double, maxStudRailDistance As Double, steelShearHead As ISSHProperties)
    ReadOnly Property MotionCorridors As IMotionCorridors

    ''' <summary>
    ''' Create and Add share one signature: an HDBS.EAnchorAlignment followed by five Doubles and
    ''' two Integers.
    ''' </summary>
    Sub Create(ByVal arrangementHDBS As HDBS.EAnchorAlignment, ByVal t As Double, ByVal sa As Double, ByVal sb As Double, ByVal lA As Double, ByVal beff As Double, sumAnchorCounts As Integer, ByVal ny As Integer)
    Sub Add(ByVal arrangementHDBS As HDBS.EAnchorAlignment, ByVal t As Double, ByVal sa As Double, ByVal sb As Double, ByVal lA As Double, ByVal beff As Double, sumAnchorCounts As Integer, ByVal ny As Integer)


End Interface
