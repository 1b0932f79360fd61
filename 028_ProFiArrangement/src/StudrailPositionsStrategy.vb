' Base for strategies that fill a caller's list of stud rail position groups, plus one strategy
' that copies existing CAD rails. Init must run first to store the HDBPosition and the rail
' limits. CreatePositions then empties the supplied list, keeps a reference to it, and calls the
' subclass's own CreatePositions to add groups. Protected helpers test those groups against the
' position's openings using tangent points: they remove rails that cross an opening, or the single
' rail whose end lies closest in angle to an opening.
Imports SellaVia.Math
Imports Measurement = SellaVia.Measurement
Imports ProFi.Arrangement.Mathe
Imports ProFi.Contracts
Imports ProFi.Project
Public MustInherit Class StudrailPositionsStrategyHDBBase

    Implements IStudrailPositionsStrategyHDB

#Region "Member"

    Protected _Position As HDBPosition = Nothing
    ''' <summary>
    ''' Stays True unless the Init overload with an arrangement name sets it; the other overloads do
    ''' not reset it, so a value from an earlier call carries over.
    ''' </summary>
    Protected _isAuto As Boolean = True
    Protected _ListOfStudrailPositions As List(Of IStudrailPositions)
    ''' <summary>
    ''' Only the fixedCount overload of Init sets this; otherwise it keeps 0 or an earlier value.
    ''' </summary>
    Protected _fixedCount As Integer
    Protected _StudrailLength As Double
    Protected _BladeColumn As IBladeColumn = Nothing
    Protected _maxDiagonalsCount As Integer
    Protected _PerimeterDimension As IPerimeterDimensions
    Protected m_serviceContainer As IApplicationService
    Protected _maxStudRailDistance As Double

#End Region ' Member

#Region "Abstract Methods"

    Protected MustOverride Sub CreatePositions()

    Protected MustOverride Sub CreatePositions(steelShearHead As ISSHProperties)

#End Region ' Abstract Methods

#Region "Constructor"

    Protected Sub New(ByVal serviceContainer As IApplicationService)
        m_serviceContainer = serviceContainer
    End Sub

#End Region ' Constructor

#Region "Methods IStudrailPositionsStrategy"

    Public Sub Init(position As HDBPosition, studrailLength As Double, maxDiagonalsCount As Integer, maxStudRailDistance As Double) Implements IStudrailPositionsStrategyHDB.Init
        _Position = position
        _StudrailLength = studrailLength
        _maxDiagonalsCount = maxDiagonalsCount
        _maxStudRailDistance = maxStudRailDistance
    End Sub

    Public Sub Init(position As HDBPosition, arrangementName As String, studrailLength As Double, maxDiagonalsCount As Integer, maxStudRailDistance As Double) Implements IStudrailPositionsStrategyHDB.Init
        Init(position, studrailLength, maxDiagonalsCount, maxStudRailDistance)
        ' String.Contains is case-sensitive, so "auto-3" or an empty name gives True but "Auto"
        ' gives False; arrangementName must not be Nothing because Length is read first.
        _isAuto = (arrangementName.Length = 0) Or arrangementName.Contains("auto")
    End Sub

    Public Sub Init(position As HDBPosition, fixedCount As Integer, studrailLength As Double, maxDiagonalsCount As Integer, maxStudRailDistance As Double) Implements IStudrailPositionsStrategyHDB.Init
        Init(position, studrailLength, maxDiagonalsCount, maxStudRailDistance)
        _fixedCount = fixedCount
    End Sub

    Public Sub CreatePositions(listOfStudrailPositions As List(Of IStudrailPositions)) Implements IStudrailPositionsStrategyHDB.CreatePositions
        ' The caller's list is filled in place: it is stored by reference and emptied before the
        ' subclass adds its groups.
        _ListOfStudrailPositions = listOfStudrailPositions
        _ListOfStudrailPositions.Clear()
        CreatePositions()
    End Sub

    Public Sub CreatePositions(ByVal listOfStudrailPositions As List(Of IStudrailPositions), ByVal steelShearHead As ISSHProperties) Implements IStudrailPositionsStrategyHDB.CreatePositions
        _ListOfStudrailPositions = listOfStudrailPositions
        _ListOfStudrailPositions.Clear()
        CreatePositions(steelShearHead)
    End Sub

#End Region ' Methods IStudrailPositionsStrategy

#Region "Public Methods"

    ''' <summary>
    ''' Also caches the strategy in _BladeColumn, and in _PerimeterDimension only when it implements
    ''' IPerimeterDimensions, so subclasses call this before reading either field; without an
    ''' ICalculationService both keep their earlier values.
    ''' </summary>
    Protected Function GetBladeColumn() As IBladeColumn
        Dim calculationService As ICalculationService = m_serviceContainer.GetService(Of ICalculationService)()
        If Not calculationService Is Nothing Then
            _BladeColumn = calculationService.PririraCalculationStrategy
            If TypeOf calculationService.PririraCalculationStrategy Is IPerimeterDimensions Then
                _PerimeterDimension = calculationService.PririraCalculationStrategy
            Else
                _PerimeterDimension = Nothing
            End If
        End If
        Return _BladeColumn
    End Function

    Protected Sub RemoveStudrailOnOpening()
        ' There is nothing to check when there are no openings or the rail length is effectively
        ' zero, below 0.0001.
        If (_Position.Geometry.OpeningsList.Count = 0 Or _StudrailLength < 0.0001) Then
            Return
        End If
        For Each studrailPositions In _ListOfStudrailPositions
            RemoveStudrailOnOpening(studrailPositions)
        Next
    End Sub

    Protected Sub RemoveStudrailOnOpening(studrailPositions As IStudrailPositions)
        If (_Position.Geometry.OpeningsList.Count = 0 Or _StudrailLength < 0.0001) Then
            Return
        End If
        Dim T1 As PointD = Nothing
        Dim T2 As PointD = Nothing
        Dim P As New PointD()

        For Each opening In Enumerable.Range(0, _Position.Geometry.OpeningsList.Count).Select(Function(i) _Position.Geometry.OpeningsList(i))
            GetTangenteToOpening(opening, T1, T2)
            If Not T1 Is Nothing And Not T2 Is Nothing Then
                ' Walks the list backwards so that removing entry i does not shift entries still
                ' to be visited.
                For i As Integer = studrailPositions.PositionList.Count - 1 To 0 Step -1
                    Dim StudrailPoint1 As PointD = New PointD(studrailPositions.PositionList(i).InsertPoint.X, studrailPositions.PositionList(i).InsertPoint.Y)
                    ' The rail end is the insert point plus the length along the unit direction;
                    ' e.g. insert (100, 0), direction (2, 0) and length 300 give (400, 0).
                    Dim StudrailPoint2 As Vector2D = studrailPositions.PositionList(i).InsertPoint + _StudrailLength * studrailPositions.PositionList(i).Direction / studrailPositions.PositionList(i).Direction.Abs
                    Dim offset = New PointD(StudrailPoint2.X, StudrailPoint2.Y)
                    ' A rail is dropped when getCutSectionLength reports more than 0.001 for the
                    ' rail segment against the lines from P through T1 and T2.
                    If CutSection.getCutSectionLength(StudrailPoint1, offset, P, T1, P, T2) > 0.001 Then
                        studrailPositions.PositionList.Remove(studrailPositions.PositionList(i))
                    End If
                Next
            End If
        Next
    End Sub

    Private Sub GetTangenteToOpening(opening As Opening, ByRef b1 As PointD, ByRef b2 As PointD)
        Dim P As New PointD()
        ' An opening with dy below 0.0001 is handled as a circle of diameter dx around (xs, ys);
        ' all measures are read in mm.
        If opening.dy(Measurement.Linear.mm) < 0.0001 Then
            Geo.TangentToCircle(P, New PointD(opening.xs(Measurement.Linear.mm), opening.ys(Measurement.Linear.mm)), opening.dx(Measurement.Linear.mm) / 2, b1, b2)
        Else
            ' The listed ETA design codes use the overridable
            ' Calculation_TangentToRectangleOpening. Every other code takes plain tangents to the
            ' rectangle, whose lower-left corner is (xs - dx/2, ys - dy/2); e.g. xs 500 and dx 200
            ' give x 400.
            Select Case _Position.Common.DesignCode
                Case "ETA", "ETAD", "ETANOR", "ETAA", "ETASWE"
                    Calculation_TangentToRectangleOpening(opening, b1, b2)
                Case Else
                    Geo.TangentToRectangle(P, opening.xs(Measurement.Linear.mm) - opening.dx(Measurement.Linear.mm) / 2, opening.ys(Measurement.Linear.mm) - opening.dy(Measurement.Linear.mm) / 2, opening.dx(Measurement.Linear.mm), opening.dy(Measurement.Linear.mm), b1, b2)
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Starts from the plain rectangle tangents seen from (0, 0) and moves them apart when their
    ''' spacing at the opening is below the geometric mean of its sides.
    ''' </summary>
    Protected Overridable Sub Calculation_TangentToRectangleOpening(opening As Opening, ByRef nP1 As PointD, ByRef nP2 As PointD)
        Geo.TangentToRectangle(New PointD(0, 0), opening.xs(Measurement.Linear.mm) - opening.dx(Measurement.Linear.mm) / 2, opening.ys(Measurement.Linear.mm) - opening.dy(Measurement.Linear.mm) / 2, opening.dx(Measurement.Linear.mm), opening.dy(Measurement.Linear.mm), nP1, nP2)
        If Not (nP1 Is Nothing Or nP2 Is Nothing) Then
            Dim tP1 As Vector2D = New Vector2D(nP1)
            Dim tP2 As Vector2D = New Vector2D(nP2)
            Dim At As Vector2D = VectorGeo.BisectorsOfAnAngle(tP1, tP2)
            Dim cornerList As List(Of Vector2D) = New List(Of Vector2D)
            cornerList.Add(New Vector2D(opening.xs(Measurement.Linear.mm) - opening.dx(Measurement.Linear.mm) / 2, opening.ys(Measurement.Linear.mm) - opening.dy(Measurement.Linear.mm) / 2))
            cornerList.Add(New Vector2D(opening.xs(Measurement.Linear.mm) + opening.dx(Measurement.Linear.mm) / 2, opening.ys(Measurement.Linear.mm) - opening.dy(Measurement.Linear.mm) / 2))
            cornerList.Add(New Vector2D(opening.xs(Measurement.Linear.mm) - opening.dx(Measurement.Linear.mm) / 2, opening.ys(Measurement.Linear.mm) + opening.dy(Measurement.Linear.mm) / 2))
            cornerList.Add(New Vector2D(opening.xs(Measurement.Linear.mm) + opening.dx(Measurement.Linear.mm) / 2, opening.ys(Measurement.Linear.mm) + opening.dy(Measurement.Linear.mm) / 2))
            ' Corners are sorted by distance from the origin and the second nearest is taken; with
            ' four entries, index 1 always exists.
            Dim corner As Vector2D = cornerList.OrderBy(Function(v) v.Length).ToList()(1)
            Dim dirU As Vector2D = At.Normal
            Dim dirU_1 As Vector2D = corner + dirU
            ' Both tangent lines are cut by the line through that corner normal to the bisector
            ' At; distanceOldT is the gap between the two cut points.
            Dim IntersectionPointCorner1T1 As Vector2D = VectorGeo.IntersectionLineLine(New Vector2D(), tP1, corner, dirU_1)
            Dim IntersectionPointCorner1T2 As Vector2D = VectorGeo.IntersectionLineLine(New Vector2D(), tP2, corner, dirU_1)
            Dim distanceOldT As Double = (IntersectionPointCorner1T2 - IntersectionPointCorner1T1).Length
            ' The target gap is the geometric mean of the sides, e.g. 200 by 800 mm gives 400.
            Dim distanceNewT As Double = Math.Sqrt(opening.dx(Measurement.Linear.mm) * opening.dy(Measurement.Linear.mm))
            If distanceOldT < distanceNewT Then
                ' Each cut point moves by half the shortfall along dirU, e.g. gaps of 300 and 400
                ' give 50. The sign flips when IsPointOnRightSide is False, and normal is negated
                ' between the two points, so they move in opposite directions.
                Dim dx As Double = (distanceNewT - distanceOldT) / 2
                Dim normal As Vector2D = New Vector2D(dirU)
                If (VectorGeo.IsPointOnRightSide(New Vector2D(), tP1, tP2)) = False Then
                    dx = dx * (-1)
                End If
                normal = normal * dx
                Dim newTP1 As Vector2D = IntersectionPointCorner1T2 + normal
                normal.Negate()
                Dim newTP2 As Vector2D = IntersectionPointCorner1T1 + normal
                ' The PointD objects passed in are changed in place. nP1 takes the cut on the
                ' first tangent shifted by minus normal, and nP2 takes the cut on the second
                ' shifted by plus normal; if the gap is already large enough, both stay as Geo
                ' returned them.
                nP1.X = newTP2.X
                nP1.Y = newTP2.Y
                nP2.X = newTP1.X
                nP2.Y = newTP1.Y
            End If
        End If
    End Sub

    Protected Function GetNearbyStudrailOnOpening(studrailPositions As IStudrailPositions) As IStudrailPosition
        If _Position.Geometry.OpeningsList.Count = 0 Then
            Return Nothing
        End If
        Dim studrailPositionResult As IStudrailPosition = Nothing
        Dim t1 As PointD = Nothing
        Dim t2 As PointD = Nothing
        Dim P As PointD = New PointD()
        For Each opening In Enumerable.Range(0, _Position.Geometry.OpeningsList.Count).Select(Function(i) _Position.Geometry.OpeningsList(i))
            ' The limit resets to 180 for each opening, so a later opening with any candidate
            ' under that limit replaces the result found for an earlier one.
            Dim distZStudrailNearOpening = 180.0
            GetTangenteToOpening(opening, t1, t2)
            If t1 Is Nothing Or t2 Is Nothing Then Continue For
            Dim tP1 As Vector2D = New Vector2D(t1)
            Dim tP2 As Vector2D = New Vector2D(t2)
            For i As Integer = studrailPositions.PositionList.Count - 1 To 0 Step -1
                Dim StudrailPoint1 As PointD = New PointD(studrailPositions.PositionList(i).InsertPoint.X, studrailPositions.PositionList(i).InsertPoint.Y)
                Dim StudrailPoint2 As Vector2D = studrailPositions.PositionList(i).InsertPoint + _StudrailLength * studrailPositions.PositionList(i).Direction / studrailPositions.PositionList(i).Direction.Abs

                ' Rails are ranked by the angle between the rail end, taken as a vector, and each
                ' tangent point. Because the comparison is strictly less-than and the loop runs
                ' backwards, a tie keeps the rail with the higher index.
                Dim dist1 As Double = VectorGeo.GetAngleBetweenTwoVectors(StudrailPoint2, tP1)
                If dist1 < distZStudrailNearOpening Then
                    studrailPositionResult = studrailPositions.PositionList(i)
                    distZStudrailNearOpening = dist1
                End If

                dist1 = VectorGeo.GetAngleBetweenTwoVectors(StudrailPoint2, tP2)
                If dist1 < distZStudrailNearOpening Then
                    studrailPositionResult = studrailPositions.PositionList(i)
                    distZStudrailNearOpening = dist1
                End If
            Next
        Next
        Return studrailPositionResult
    End Function

    ''' <summary>
    ''' Removes at most one rail per call, the one GetNearbyStudrailOnOpening picks; nothing happens
    ''' when there are no openings or no candidate.
    ''' </summary>
    Protected Sub RemoveNearbyStudrailOnOpening(studrailPositions As IStudrailPositions)
        Dim studrailPositionNearOpening = GetNearbyStudrailOnOpening(studrailPositions)
        If Not studrailPositionNearOpening Is Nothing Then
            studrailPositions.PositionList.Remove(studrailPositionNearOpening)
        End If
    End Sub

#End Region ' Public Methods

End Class

''' <summary>
''' Rebuilds positions from the rails held in _Position.CAD.StudRailList instead of computing them.
''' </summary>
Public Class UserArrangementStudrailPositionsStrategy
    Inherits StudrailPositionsStrategyHDBBase

#Region "Contructor"

    Public Sub New(ByVal serviceContainer As IApplicationService)
        MyBase.New(serviceContainer)
    End Sub

#End Region ' Contructor

#Region "StudrailPositionsStrategyLocalHDB Methods"

    Protected Overrides Sub CreatePositions()
        CreateUserArrangement()
    End Sub

    ''' <summary>
    ''' The steel shear head is ignored; both overloads produce the same arrangement.
    ''' </summary>
    Protected Overrides Sub CreatePositions(steelShearHead As ISSHProperties)
        CreatePositions()
    End Sub

#End Region ' StudrailPositionsStrategyLocalHDB Methods

#Region "StudrailPositionsStrategyHDB Methods"

    Private Sub CreateUserArrangement()
        Dim studrailPositions As New StudrailPositions("UserArrangement")
        ' The group is added before it is filled, so the list gets one empty "UserArrangement"
        ' group when the CAD rail list is Nothing.
        _ListOfStudrailPositions.Add(studrailPositions)
        Dim studrailList As IRailList = _Position.CAD.StudRailList
        If (Not studrailList Is Nothing) Then
            For i As Integer = 0 To studrailList.Count - 1
                ' Each position copies the rail's insert point into a new Vector2D and takes its
                ' Direction as returned.
                Dim studrailPosition = New StudrailPosition(New Vector2D(studrailList(i).InsertPoint), studrailList(i).Direction)
                studrailPositions.PositionList.Add(studrailPosition)
            Next
        End If
    End Sub

#End Region  ' StudrailPositionsStrategyHDB Methods

End Class
