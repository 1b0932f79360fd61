' Builds stud rail arrangements around a column of the current model and keeps them, together with
' breakpoint positions on the column outline, for later distance queries. Each Create overload
' first resets state through Init, which clears the lists, reads the model from the view
' controller and builds motion corridors. It then collects breakpoints and hands the rail layout
' to one of four strategy objects made by the injected factory. The tangential-distance functions
' pair a given rail set with the stored breakpoints. OnApplicationServiceLoadFinished must run
' before any Create, since it supplies the view controller, the calculation service and the
' strategies.
Imports SellaVia.Math
Imports SellaVia.Measurement
Imports ProFi.Contracts
Imports ProFi.Contracts.HDBS
Imports ProFi.Project

''' <summary>
''' The public list properties return the class's own list instances, so a caller holding one sees
''' every later Clear and rebuild done by Init and the Create overloads.
''' </summary>
Public Class StudrailPositionService
    Implements IDisposable
    Implements SellaVia.Common.IService
    Implements IStudrailPositionService

    ''' <summary>
    ''' Only stores the factory; the strategy objects are built later in
    ''' OnApplicationServiceLoadFinished, once the service container exists.
    ''' </summary>
    Public Sub New(ByVal studrailPositionsStrategieFactory As IStudrailPositionsStrategieFactory)
        Me.StudrailPositionsStrategieFactory = studrailPositionsStrategieFactory
    End Sub
    Public ReadOnly Property Name As String Implements IService.Name
        Get
            ' Uses the runtime type, so a derived class reports its own name.
            Return Me.GetType().Name
        End Get
    End Property

    Public ReadOnly Property ListOfStudrailPositions As List(Of IStudrailPositions) Implements IStudrailPositionService.ListOfStudrailPositions
        Get
            Return _ListOfStudrailPositions
        End Get
    End Property

    Public ReadOnly Property ListOfBreakpointPosition As List(Of IBreakpointPosition) Implements IStudrailPositionService.ListOfBreakpointPosition
        Get
            Return _ListOfBreakpointPosition
        End Get
    End Property

    Public ReadOnly Property MotionCorridors As IMotionCorridors Implements IStudrailPositionService.MotionCorridors
        Get
            Return _MotionCorridors
        End Get
    End Property

    ''' <summary>
    ''' The value is passed to the Init of the default, manual and user-arrangement strategies, so a
    ''' change takes effect on the next Create; it starts at 2.
    ''' </summary>
    Public Property MaxDiagonalsCount As Integer Implements IStudrailPositionService.MaxDiagonalsCount
        Get
            Return _maxDiagonalsCount
        End Get

        Set(value As Integer)
            _maxDiagonalsCount = value
        End Set
    End Property

    ''' <summary>
    ''' Reads the model's IsSafeArrangement flag, the same flag that sends every non-HDBS Create to
    ''' the user-arrangement strategy; _Position is Nothing until the first Init.
    ''' </summary>
    Public ReadOnly Property IsArrangementManipulated As Boolean Implements IStudrailPositionService.IsArrangementManipulated
        Get
            Return _Position.Arrangement.IsSafeArrangement
        End Get
    End Property

    Public Property StudrailPositionsStrategieFactory As IStudrailPositionsStrategieFactory
        <DebuggerStepThrough>
        Get
            Return m_studrailPositionsStrategieFactory
        End Get
        Set(value As IStudrailPositionsStrategieFactory)
            m_studrailPositionsStrategieFactory = value
        End Set
    End Property

#Region "IDisposable Support"
    Private disposedValue As Boolean = False ' So ermitteln Sie redundante Aufrufe.

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        If Me.disposedValue = False Then
            If disposing Then
            End If
        End If
        ' The flag is set whether or not disposing is true; no resources are released here.
        Me.disposedValue = True
    End Sub

#Region " IDisposable "
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Dieser Code wird von Visual Basic hinzugefügt, um das Dispose-Muster richtig zu implementieren.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

#End Region

    ''' <summary>
    ''' Keeps the container for Init, which passes it to the corridor factory. If no strategy
    ''' factory was injected, the four strategies stay Nothing and any Create that uses one fails.
    ''' </summary>
    Private Sub OnApplicationServiceLoadFinished(sender As IApplicationService) Implements IService.OnApplicationServiceLoadFinished
        m_serviceContainer = sender
        _ViewController = sender.GetService(Of IViewController)()

        If (Me.StudrailPositionsStrategieFactory IsNot Nothing) Then
            _DefaultStudrailPositionsStrategy = Me.StudrailPositionsStrategieFactory.CreateDefaultStudrailPositionsStrategy(sender)
            _ManualStudrailPositionsStrategy = Me.StudrailPositionsStrategieFactory.CreateManualStudrailPositionsStrategy(sender)
            _UserArrangementStudrailPositionsStrategy = Me.StudrailPositionsStrategieFactory.CreateUserArrangementStudrailPositionsStrategy(sender)
            _DefaultStudrailPositionsStrategyHDBS = Me.StudrailPositionsStrategieFactory.CreateDefaultStudrailPositionsStrategyHDBS(sender)
        End If

        _Calculation = sender.GetService(Of ICalculationService)()
    End Sub

    Public Sub Create() Implements IStudrailPositionService.Create
        ' Passes length 0 and maximum distance -1 through unchanged to the default strategy, or
        ' only the length to the user-arrangement path.
        Create(0, -1)
    End Sub

    Public Sub Create(studrailLength As Double, maxStudRailDistance As Double) Implements IStudrailPositionService.Create
        ' Init must come first: it clears the breakpoint list and sets _Position, which the
        ' breakpoint code reads.
        Init()
        CreateBreakpointsPositions()

        ' For a safe arrangement the user strategy builds the rails with count -1 and the default
        ' strategy is not used.
        If _Position.Arrangement.IsSafeArrangement Then
            CreateUserArrangement(-1, studrailLength)
            Exit Sub
        End If

        _DefaultStudrailPositionsStrategy.Init(_Position, studrailLength, _maxDiagonalsCount, maxStudRailDistance)
        _DefaultStudrailPositionsStrategy.CreatePositions(_ListOfStudrailPositions)
    End Sub

    ''' <summary>
    ''' Same flow as the overload above, but breakpoints come from the steel shear head (blade
    ''' column and a square of side A) instead of the unit-case dispatch, and corridors are built
    ''' with the head.
    ''' </summary>
    Public Sub Create(
            studrailLength As Double, maxStudRailDistance As Double,
            steelShearHead As ISSHProperties) Implements IStudrailPositionService.Create
        Init(steelShearHead)
        CreateBreakpointsPositions(steelShearHead)

        If _Position.Arrangement.IsSafeArrangement Then
            CreateUserArrangement(-1, studrailLength)
            Exit Sub
        End If

        _DefaultStudrailPositionsStrategy.Init(_Position, studrailLength, _maxDiagonalsCount, maxStudRailDistance)
        _DefaultStudrailPositionsStrategy.CreatePositions(_ListOfStudrailPositions, steelShearHead)
    End Sub

    Public Sub Create(arrangementName As String) Implements IStudrailPositionService.Create
        Create(arrangementName, 0, -1)
    End Sub

    ''' <summary>
    ''' Chooses arrangements by name; a special arrangement is redirected to the count overload.
    ''' </summary>
    Public Sub Create(arrangementName As String, studrailLength As Double, maxStudRailDistance As Double) Implements IStudrailPositionService.Create
        Init()
        CreateBreakpointsPositions()

        If _Position.Arrangement.IsSafeArrangement Then
            CreateUserArrangement(-1, studrailLength)
            Exit Sub
        End If

        If _Position.Arrangement.Combinations.IsSpecialArrangement Then
            ' The count overload runs Init and the breakpoint collection again, so the lists are
            ' rebuilt from scratch there.
            Create(_Position.Arrangement.Combinations.ElementCount, studrailLength, maxStudRailDistance)
            Exit Sub
        End If

        ' An empty name or any name containing "auto" (String.Contains is case-sensitive) keeps
        ' every generated arrangement. Both sides of Or are evaluated.
        _isAuto = arrangementName.Length = 0 Or arrangementName.Contains("auto")
        _DefaultStudrailPositionsStrategy.Init(_Position, arrangementName, studrailLength, _maxDiagonalsCount, maxStudRailDistance)
        _DefaultStudrailPositionsStrategy.CreatePositions(_ListOfStudrailPositions)

        If Not _isAuto Then
            ' Spaces are stripped before matching, e.g. "2 x 4" only matches a generated position
            ' set named "2x4".
            arrangementName = arrangementName.Replace(" ", "")
            ' Keeps every set whose name matches; if none matches, the list ends empty.
            Dim list = _ListOfStudrailPositions.Where(Function(n) n.Name = arrangementName).ToList()
            _ListOfStudrailPositions.Clear()
            For Each entry In list
                _ListOfStudrailPositions.Add(entry)
            Next
        End If
    End Sub

    Public Sub Create(
            arrangementName As String, studrailLength As Double, maxStudRailDistance As Double,
            steelShearHead As ISSHProperties) Implements IStudrailPositionService.Create
        ' Without a shear head this falls back to the plain name overload.
        If steelShearHead Is Nothing Then
            Create(arrangementName, studrailLength, maxStudRailDistance)
            Exit Sub
        End If

        Init(steelShearHead)
        CreateBreakpointsPositions(steelShearHead)

        If _Position.Arrangement.IsSafeArrangement Then
            CreateUserArrangement(-1, studrailLength)
            Exit Sub
        End If

        If _Position.Arrangement.Combinations.IsSpecialArrangement Then
            ' Redirects to the shear-head count overload, which again runs Init with the same
            ' head.
            Create(_Position.Arrangement.Combinations.ElementCount, studrailLength, maxStudRailDistance, steelShearHead)
            Exit Sub
        End If

        _isAuto = arrangementName.Length = 0 Or arrangementName.Contains("auto")
        _DefaultStudrailPositionsStrategy.Init(_Position, arrangementName, studrailLength, _maxDiagonalsCount, maxStudRailDistance)
        _DefaultStudrailPositionsStrategy.CreatePositions(_ListOfStudrailPositions, steelShearHead)

        If Not _isAuto Then
            arrangementName = arrangementName.Replace(" ", "")
            Dim filteredList As IStudrailPositions = Nothing

            ' Unlike the overload without a head, only the first matching set is kept; with no
            ' match the list ends empty.
            For i As Integer = 0 To _ListOfStudrailPositions.Count - 1
                If (_ListOfStudrailPositions.Item(i).Name = arrangementName) Then
                    filteredList = _ListOfStudrailPositions.Item(i)
                    Exit For
                End If
            Next

            _ListOfStudrailPositions.Clear()
            If (Not filteredList Is Nothing) Then
                _ListOfStudrailPositions.Add(filteredList)
            End If
        End If
    End Sub

    Public Sub Create(count As Integer) Implements IStudrailPositionService.Create
        ' Unlike Create(), the maximum distance passed here is 0, not -1.
        Create(count, 0, 0)
    End Sub

    ''' <summary>
    ''' The manual strategy lays out the requested number of rails. The user-arrangement path also
    ''' gets the count, while the name overloads pass -1.
    ''' </summary>
    Public Sub Create(count As Integer, studrailLength As Double, maxStudRailDistance As Double) Implements IStudrailPositionService.Create
        Init()
        CreateBreakpointsPositions()

        If _Position.Arrangement.IsSafeArrangement Then
            CreateUserArrangement(count, studrailLength)
            Exit Sub
        End If

        _ManualStudrailPositionsStrategy.Init(_Position, count, studrailLength, _maxDiagonalsCount, maxStudRailDistance)
        _ManualStudrailPositionsStrategy.CreatePositions(_ListOfStudrailPositions)
    End Sub

    Public Sub Create(
            count As Integer, studrailLength As Double, maxStudRailDistance As Double,
            steelShearHead As ISSHProperties) Implements IStudrailPositionService.Create
        ' Head-based Init and breakpoints as in the other shear-head overloads; the manual
        ' strategy then gets the head in CreatePositions.
        Init(steelShearHead)
        CreateBreakpointsPositions(steelShearHead)

        If _Position.Arrangement.IsSafeArrangement Then
            CreateUserArrangement(count, studrailLength)
            Exit Sub
        End If

        _ManualStudrailPositionsStrategy.Init(_Position, count, studrailLength, _maxDiagonalsCount, maxStudRailDistance)
        _ManualStudrailPositionsStrategy.CreatePositions(_ListOfStudrailPositions, steelShearHead)
    End Sub

    ''' <summary>
    ''' Always passes -1 as maximum distance. _maxDiagonalsCount still applies.
    ''' </summary>
    Private Sub CreateUserArrangement(count As Integer, studrailLength As Double)
        _UserArrangementStudrailPositionsStrategy.Init(_Position, count, studrailLength, _maxDiagonalsCount, -1)
        _UserArrangementStudrailPositionsStrategy.CreatePositions(_ListOfStudrailPositions)
    End Sub

    ''' <summary>
    ''' Init clears the breakpoints and none are collected afterwards, so later tangential-distance
    ''' queries see only the rails.
    ''' </summary>
    Public Sub Create(arrangementHDBS As EAnchorAlignment, t As Double, sa As Double, sb As Double, lA As Double, beff As Double, sumAnchorCounts As Integer, ny As Integer) Implements IStudrailPositionService.Create
        Init()
        _DefaultStudrailPositionsStrategyHDBS.Init(_Position)
        _DefaultStudrailPositionsStrategyHDBS.CreatePositions(_ListOfStudrailPositions, arrangementHDBS, t, sa, sb, lA, beff, sumAnchorCounts, ny)
    End Sub

    ''' <summary>
    ''' Does not call Init, so new positions are appended to the existing list; an earlier Create or
    ''' Init must have set _Position.
    ''' </summary>
    Public Sub Add(arrangementHDBS As EAnchorAlignment, t As Double, sa As Double, sb As Double, lA As Double, beff As Double, sumAnchorCounts As Integer, ny As Integer) Implements IStudrailPositionService.Add
        _DefaultStudrailPositionsStrategyHDBS.Init(_Position)
        _DefaultStudrailPositionsStrategyHDBS.AddPositions(_ListOfStudrailPositions, arrangementHDBS, t, sa, sb, lA, beff, sumAnchorCounts, ny)
    End Sub

    ''' <summary>
    ''' Walks the rails and breakpoints as a closed ring in sorted order and returns the largest gap
    ''' between neighbouring rails, measured at distanceFromInsertPoint along each rail's direction.
    ''' </summary>
    Public Function GetMaxTangentialDistance(studrailPositions As IStudrailPositions, distanceFromInsertPoint As Double) As Double Implements IStudrailPositionService.GetMaxTangentialDistance
        ' A missing set or list gives 0.
        If studrailPositions Is Nothing OrElse studrailPositions.PositionList Is Nothing Then
            Return 0.0
        End If

        ' This is the caller's own list, not a copy: breakpoints are added to it for the scan and
        ' removed afterwards, and the sort remains in effect.
        Dim positions As List(Of IStudrailPosition) = studrailPositions.PositionList

        For i As Integer = 0 To _ListOfBreakpointPosition.Count - 1
            positions.Add(_ListOfBreakpointPosition(i))
        Next

        ' Uses the elements' own comparison; neighbour pairs only mean something if it orders
        ' rails and breakpoints around the column.
        positions.Sort()

        Dim maxTangentialDistance As Double = 0.0

        For i As Integer = 0 To positions.Count - 1
            ' Mod closes the ring, e.g. with 4 entries i = 3 pairs with j = 0.
            Dim j As Integer = (i + 1) Mod positions.Count

            ' A breakpoint cuts the ring: a gap that touches one is not measured. If every pair
            ' touches one, the result stays 0.
            If (TypeOf (positions(i)) Is IBreakpointPosition Or TypeOf (positions(j)) Is IBreakpointPosition) Then
                Continue For
            End If

            Dim p1 As Vector2D = positions(i).InsertPoint
            Dim p2 As Vector2D = positions(j).InsertPoint
            Dim d1 As Vector2D = positions(i).Direction
            Dim d2 As Vector2D = positions(j).Direction

            ' Dividing by Abs normalizes both directions, so the offset is the same length along
            ' each rail.
            d1 /= d1.Abs
            d2 /= d2.Abs

            ' The two points at the offset are p1 + t·d1 and p2 + t·d2. Example: p1 = (100,0), d1
            ' = (1,0), p2 = (0,100), d2 = (0,1), t = 50 gives (-100,100) + 50·(-1,1) = (-150,150),
            ' length about 212.1.
            Dim dis As Double = (p2 - p1 + distanceFromInsertPoint * (d2 - d1)).Length

            If (dis > maxTangentialDistance) Then
                maxTangentialDistance = dis
            End If
        Next

        ' Remove takes out the first equal entry for each breakpoint, returning the list to its
        ' original members.
        For i As Integer = 0 To _ListOfBreakpointPosition.Count - 1
            positions.Remove(_ListOfBreakpointPosition(i))
        Next

        Return maxTangentialDistance
    End Function

    ''' <summary>
    ''' Same scan as GetMaxTangentialDistance but keeps the smallest gap. With no measurable pair,
    ''' e.g. an empty rail list, it returns Double.MaxValue. A single rail pairs with itself and
    ''' gives 0.
    ''' </summary>
    Public Function GetMinTangentialDistance(studrailPositions As IStudrailPositions, distanceFromInsertPoint As Double) As Double Implements IStudrailPositionService.GetMinTangentialDistance
        If studrailPositions Is Nothing OrElse studrailPositions.PositionList Is Nothing Then
            Return 0.0
        End If

        ' The caller's list is changed during the call and stays sorted afterwards.
        Dim positions As List(Of IStudrailPosition) = studrailPositions.PositionList

        For i As Integer = 0 To _ListOfBreakpointPosition.Count - 1
            positions.Add(_ListOfBreakpointPosition(i))
        Next

        positions.Sort()

        Dim minTangentialDistance As Double = Double.MaxValue

        For i As Integer = 0 To positions.Count - 1
            Dim j As Integer = (i + 1) Mod positions.Count

            If (TypeOf (positions(i)) Is IBreakpointPosition Or TypeOf (positions(j)) Is IBreakpointPosition) Then
                Continue For
            End If

            Dim p1 As Vector2D = positions(i).InsertPoint
            Dim p2 As Vector2D = positions(j).InsertPoint
            Dim d1 As Vector2D = positions(i).Direction
            Dim d2 As Vector2D = positions(j).Direction

            d1 /= d1.Abs
            d2 /= d2.Abs

            Dim dis As Double = (p2 - p1 + distanceFromInsertPoint * (d2 - d1)).Length

            If (dis < minTangentialDistance) Then
                minTangentialDistance = dis
            End If
        Next

        For i As Integer = 0 To _ListOfBreakpointPosition.Count - 1
            positions.Remove(_ListOfBreakpointPosition(i))
        Next

        Return minTangentialDistance
    End Function

    Private Sub CreateBreakpointsPositions()
        ' Unit cases 1 to 10 each add their corner or edge breakpoints, then project openings onto
        ' a rectangle, circle or oval outline. Any other value adds no breakpoints.
        Select Case _Position.Common.UnitCase
            Case 1
                BreakpointsCreateCase1()
                CreateOpeningsBreakpointsOnRectangle()
            Case 2
                BreakpointsCreateCase2()
                CreateOpeningsBreakpointsOnRectangle()
            Case 3
                BreakpointsCreateCase3()
                CreateOpeningsBreakpointsOnRectangle()
            Case 4
                BreakpointsCreateCase4()
                CreateOpeningsBreakpointsOnRectangle()
            Case 5
                BreakpointsCreateCase5()
                CreateOpeningsBreakpointsOnCircle()
            Case 6
                BreakpointsCreateCase6()
                CreateOpeningsBreakpointsOnCircle()
            Case 7
                BreakpointsCreateCase7()
                CreateOpeningsBreakpointsOnCircle()
            Case 8
                BreakpointsCreateCase8()
                CreateOpeningsBreakpointsOnRectangle()
            Case 9
                BreakpointsCreateCase9()
                CreateOpeningsBreakpointsOnRectangle()
            Case 10
                BreakpointsCreateCase10()
                CreateOpeningsBreakpointsOnOval()
        End Select
    End Sub

    Private Sub CreateBreakpointsPositions(steelShearHead As ISSHProperties)
        ' The shear-head path ignores the unit case and always uses the rectangle projection, with
        ' the head's side A.
        BreakpointsCreateBladeColumn(steelShearHead)
        CreateOpeningsBreakpointsOnRectangle(steelShearHead)
    End Sub

    Private Sub BreakpointsCreateBladeColumn()
        BreakpointsCreateBladeColumn(Nothing)
    End Sub

    ''' <summary>
    ''' Adds two breakpoints per blade flag reported by the calculation strategy, at the middles of
    ''' the column faces. Example a = 400, b = 300: an A-blade adds (0,-150) and (0,150); a B-blade
    ''' adds (-200,0) and (200,0). Both flags together give four points.
    ''' </summary>
    Private Sub BreakpointsCreateBladeColumn(steelShearHead As ISSHProperties)
        Dim bladeColumn As IBladeColumn = Nothing
        ' Without a calculation service no blade breakpoints are added.
        If (_Calculation IsNot Nothing) Then
            bladeColumn = _Calculation.PririraCalculationStrategy
        End If

        If (bladeColumn IsNot Nothing AndAlso bladeColumn.IsBladeColumn()) Then
            Dim a As Double = _Position.Geometry.Column.a.Value(Linear.mm)
            Dim b As Double = _Position.Geometry.Column.b.Value(Linear.mm)
            ' A shear head replaces both column sides with its A, so the points lie on a square.
            If Not steelShearHead Is Nothing Then
                a = steelShearHead.A.Value(Linear.mm)
                b = a
            End If
            Dim axa2 As Double = a / 2
            Dim axb2 As Double = b / 2
            If bladeColumn.IsABladeColumn Then
                _ListOfBreakpointPosition.Add(New BreakpointPosition(New Vector2D(0, -axb2)))
                _ListOfBreakpointPosition.Add(New BreakpointPosition(New Vector2D(0, axb2)))
            End If

            If bladeColumn.IsBBladeColumn Then
                _ListOfBreakpointPosition.Add(New BreakpointPosition(New Vector2D(-axa2, 0)))
                _ListOfBreakpointPosition.Add(New BreakpointPosition(New Vector2D(axa2, 0)))
            End If
        End If
    End Sub

    Private Sub BreakpointsCreateCase1()
        BreakpointsCreateBladeColumn()
    End Sub

    ''' <summary>
    ''' Adds the two corners on the +y side, e.g. (200,150) and (-200,150) for a = 400, b = 300,
    ''' then any blade points.
    ''' </summary>
    Private Sub BreakpointsCreateCase2()
        Dim a As Double = _Position.Geometry.Column.a.Value(Linear.mm)
        Dim b As Double = _Position.Geometry.Column.b.Value(Linear.mm)
        Dim axa2 As Double = a / 2
        Dim axb2 As Double = b / 2
        _ListOfBreakpointPosition.Add(New BreakpointPosition(New Vector2D(axa2, axb2)))
        _ListOfBreakpointPosition.Add(New BreakpointPosition(New Vector2D(-axa2, axb2)))
        BreakpointsCreateBladeColumn()

        ' The mirror runs after the blade call, so blade points are mirrored as well.
        If _Position.Geometry.Column.IsEdgeDown Then
            Dim center As New PointD
            For i As Integer = 0 To _ListOfBreakpointPosition.Count - 1
                VectorGeo.Mirror(_ListOfBreakpointPosition(i).InsertPoint, center, 0)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Adds the two corners on the -x side, then blade points; all are mirrored with angle 90 when
    ''' the edge is on the right.
    ''' </summary>
    Private Sub BreakpointsCreateCase3()
        Dim a As Double = _Position.Geometry.Column.a.Value(Linear.mm)
        Dim b As Double = _Position.Geometry.Column.b.Value(Linear.mm)
        Dim axa2 As Double = a / 2
        Dim axb2 As Double = b / 2
        _ListOfBreakpointPosition.Add(New BreakpointPosition(New Vector2D(-axa2, axb2)))
        _ListOfBreakpointPosition.Add(New BreakpointPosition(New Vector2D(-axa2, -axb2)))
        BreakpointsCreateBladeColumn()

        If _Position.Geometry.Column.IsEdgeRight Then
            Dim center As New PointD
            For i As Integer = 0 To _ListOfBreakpointPosition.Count - 1
                VectorGeo.Mirror(_ListOfBreakpointPosition(i).InsertPoint, center, 90)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Adds two opposite corners without blade points. Both mirrors can apply one after the other
    ''' when the column is at a down and a right edge.
    ''' </summary>
    Private Sub BreakpointsCreateCase4()
        Dim a As Double = _Position.Geometry.Column.a.Value(Linear.mm)
        Dim b As Double = _Position.Geometry.Column.b.Value(Linear.mm)
        Dim axa2 As Double = a / 2
        Dim axb2 As Double = b / 2
        _ListOfBreakpointPosition.Add(New BreakpointPosition(New Vector2D(axa2, axb2)))
        _ListOfBreakpointPosition.Add(New BreakpointPosition(New Vector2D(-axa2, -axb2)))

        If _Position.Geometry.Column.IsEdgeDown Then
            Dim center As New PointD
            For i As Integer = 0 To _ListOfBreakpointPosition.Count - 1
                VectorGeo.Mirror(_ListOfBreakpointPosition(i).InsertPoint, center, 0)
            Next
        End If

        If _Position.Geometry.Column.IsEdgeRight Then
            Dim center As New PointD
            For i As Integer = 0 To _ListOfBreakpointPosition.Count - 1
                VectorGeo.Mirror(_ListOfBreakpointPosition(i).InsertPoint, center, 90)
            Next
        End If
    End Sub

    Private Sub BreakpointsCreateCase5()
        'nothing to do
    End Sub

    ''' <summary>
    ''' One breakpoint at radius on the +y axis, rotated by the edge angle: 90 for left, -180 for
    ''' down, -90 for right, none otherwise.
    ''' </summary>
    Private Sub BreakpointsCreateCase6()
        Dim radius As Double = _Position.Geometry.Column.a.Value(Linear.mm) / 2
        Dim rotate As Double = 0

        If _Position.Geometry.Column.IsEdgeLeft Then
            rotate = 90
        ElseIf _Position.Geometry.Column.IsEdgeDown Then
            rotate = -180
        ElseIf _Position.Geometry.Column.IsEdgeRight Then
            rotate = -90
        End If

        _ListOfBreakpointPosition.Add(New BreakpointPosition(New Vector2D(0, radius)))
        ' Index 0 is this point only because Init cleared the list before the dispatch.
        _ListOfBreakpointPosition(0).InsertPoint.Rotate(rotate)
    End Sub

    Private Sub BreakpointsCreateCase7()
        Dim radius As Double = _Position.Geometry.Column.a.Value(Linear.mm) / 2
        ' The point at 135 degrees on the circle. Example a = 400: radius 200 gives about (-141.4,
        ' 141.4).
        _ListOfBreakpointPosition.Add(New BreakpointPosition(New Vector2D(-radius * Math.Sqrt(2) / 2, radius * Math.Sqrt(2) / 2)))

        If _Position.Geometry.Column.IsEdgeDown Then
            Dim center As New PointD
            For i As Integer = 0 To _ListOfBreakpointPosition.Count - 1
                VectorGeo.Mirror(_ListOfBreakpointPosition(i).InsertPoint, center, 0)
            Next
        End If

        If _Position.Geometry.Column.IsEdgeRight Then
            Dim center As New PointD
            For i As Integer = 0 To _ListOfBreakpointPosition.Count - 1
                VectorGeo.Mirror(_ListOfBreakpointPosition(i).InsertPoint, center, 90)
            Next
        End If
    End Sub

    ''' <summary>
    ''' A square column: b is taken from a, as in the rectangle projection for unit case 8.
    ''' </summary>
    Private Sub BreakpointsCreateCase8()
        Dim a As Double = _Position.Geometry.Column.a.Value(Linear.mm)
        Dim b As Double = a
        Dim axa2 As Double = a / 2
        Dim axb2 As Double = b / 2
        _ListOfBreakpointPosition.Add(New BreakpointPosition(New Vector2D(axa2, axb2)))
        _ListOfBreakpointPosition.Add(New BreakpointPosition(New Vector2D(-axa2, -axb2)))

        If _Position.Geometry.Column.IsEdgeDown Then
            Dim center As New PointD
            For i As Integer = 0 To _ListOfBreakpointPosition.Count - 1
                VectorGeo.Mirror(_ListOfBreakpointPosition(i).InsertPoint, center, 0)
            Next
        End If

        If _Position.Geometry.Column.IsEdgeRight Then
            Dim center As New PointD
            For i As Integer = 0 To _ListOfBreakpointPosition.Count - 1
                VectorGeo.Mirror(_ListOfBreakpointPosition(i).InsertPoint, center, 90)
            Next
        End If
    End Sub

    Private Sub BreakpointsCreateCase9()
        Dim a As Double = _Position.Geometry.Column.a.Value(Linear.mm)
        Dim b As Double = _Position.Geometry.Column.b.Value(Linear.mm)
        Dim axa2 As Double = a / 2
        Dim axb2 As Double = b / 2
        _ListOfBreakpointPosition.Add(New BreakpointPosition(New Vector2D(axa2, axb2)))
        _ListOfBreakpointPosition.Add(New BreakpointPosition(New Vector2D(-axa2, axb2)))
        BreakpointsCreateBladeColumn()
        ' The ElseIf chain applies only one mirror, with angle 0, 135 or 45, checking down first,
        ' then left, then right.
        If _Position.Geometry.Column.IsEdgeDown Then
            Dim center As New PointD
            For i As Integer = 0 To _ListOfBreakpointPosition.Count - 1
                VectorGeo.Mirror(_ListOfBreakpointPosition(i).InsertPoint, center, 0)
            Next
        ElseIf _Position.Geometry.Column.IsEdgeLeft Then
            Dim center As New PointD
            For i As Integer = 0 To _ListOfBreakpointPosition.Count - 1
                VectorGeo.Mirror(_ListOfBreakpointPosition(i).InsertPoint, center, 90 + 45)
            Next
        ElseIf _Position.Geometry.Column.IsEdgeRight Then
            Dim center As New PointD
            For i As Integer = 0 To _ListOfBreakpointPosition.Count - 1
                VectorGeo.Mirror(_ListOfBreakpointPosition(i).InsertPoint, center, 45)
            Next
        End If
    End Sub

    Private Sub BreakpointsCreateCase10()
        BreakpointsCreateBladeColumn()
    End Sub

    ''' <summary>
    ''' For each opening, the point at column radius on the line from the origin towards the
    ''' opening's xs/ys marks where that direction crosses the round column. A Nothing result adds
    ''' nothing.
    ''' </summary>
    Private Sub CreateOpeningsBreakpointsOnCircle()
        Dim radius As Double = _Position.Geometry.Column.a.Value(Linear.mm) / 2
        Dim center As New PointD()

        For i As Integer = 0 To _Position.Geometry.OpeningsList.Count - 1
            Dim p As PointD = Geo.GetPointOnLineWithDistance(
                        center,
                        New PointD(
                            _Position.Geometry.OpeningsList(i).xs(Linear.mm),
                            _Position.Geometry.OpeningsList(i).ys(Linear.mm)
                            ),
                        radius)
            If p IsNot Nothing Then
                _ListOfBreakpointPosition.Add(New BreakpointPosition(New Vector2D(p.X, p.Y)))
            End If
        Next
    End Sub

    Private Sub CreateOpeningsBreakpointsOnRectangle()
        CreateOpeningsBreakpointsOnRectangle(Nothing)
    End Sub

    ''' <summary>
    ''' Sends a ray from the origin towards each opening and adds one breakpoint where it crosses
    ''' the column rectangle centred on the origin.
    ''' </summary>
    Private Sub CreateOpeningsBreakpointsOnRectangle(steelShearHead As ISSHProperties)
        Dim a As Double = _Position.Geometry.Column.a.Value(Linear.mm)
        Dim b As Double = _Position.Geometry.Column.b.Value(Linear.mm)

        If (_Position.Common.UnitCase = 8) Then
            b = a
        End If

        If Not steelShearHead Is Nothing Then
            a = steelShearHead.A.Value(Linear.mm)
            b = a
        End If

        Dim axa2 As Double = a / 2
        Dim axb2 As Double = b / 2

        Dim p1 As New PointD()

        For i As Integer = 0 To _Position.Geometry.OpeningsList.Count - 1
            ' The ray length is twice the rectangle's diagonal, so it always reaches past the
            ' outline. Example a = 400, b = 300: 2·500 = 1000.
            Dim p2 As PointD = Geo.GetPointOnLineWithDistance(p1, New PointD(_Position.Geometry.OpeningsList(i).xs(Linear.mm), _Position.Geometry.OpeningsList(i).ys(Linear.mm)), 2 * Math.Sqrt((a ^ 2) + (b ^ 2)))
            Dim p3 As New PointD(-axa2, -axb2)
            Dim p4 As New PointD(axa2, -axb2)
            ' Sides are tried bottom, right, top, left and the first hit wins, so a ray through a
            ' corner adds one point. Example: an opening at (1000,0) misses the bottom side and
            ' hits the right side at (200,0).
            Dim intersectionPoint As PointD = Geo.CutLines(p1, p2, p3, p4, True, True)

            If intersectionPoint IsNot Nothing Then
                _ListOfBreakpointPosition.Add(New BreakpointPosition(New Vector2D(intersectionPoint.X, intersectionPoint.Y)))
                Continue For
            End If

            p3 = New PointD(axa2, -axb2)
            p4 = New PointD(axa2, axb2)
            intersectionPoint = Geo.CutLines(p1, p2, p3, p4, True, True)

            If intersectionPoint IsNot Nothing Then
                _ListOfBreakpointPosition.Add(New BreakpointPosition(New Vector2D(intersectionPoint.X, intersectionPoint.Y)))
                Continue For
            End If

            p3 = New PointD(axa2, axb2)
            p4 = New PointD(-axa2, axb2)
            intersectionPoint = Geo.CutLines(p1, p2, p3, p4, True, True)

            If intersectionPoint IsNot Nothing Then
                _ListOfBreakpointPosition.Add(New BreakpointPosition(New Vector2D(intersectionPoint.X, intersectionPoint.Y)))
                Continue For
            End If

            p3 = New PointD(-axa2, axb2)
            p4 = New PointD(-axa2, -axb2)
            intersectionPoint = Geo.CutLines(p1, p2, p3, p4, True, True)

            If intersectionPoint IsNot Nothing Then
                _ListOfBreakpointPosition.Add(New BreakpointPosition(New Vector2D(intersectionPoint.X, intersectionPoint.Y)))
                Continue For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Adapts VectorGeo.IntersectionLineCircle to PointD. alfaA and alfaE are passed on as the arc
    ''' bounds; Nothing means no hit.
    ''' </summary>
    Private Function CutCircleLine(lp1 As PointD, lp2 As PointD, m As PointD, r As Double, alfaA As Double, alfaE As Double) As PointD
        Dim res As Vector2D = VectorGeo.IntersectionLineCircle(New Vector2D(m.X, m.Y), r, New Vector2D(lp1.X, lp1.Y), New Vector2D(lp2.X, lp2.Y), alfaA, alfaE, True)

        If res IsNot Nothing Then
            Return New PointD(res.X, res.Y)
        End If

        Return Nothing
    End Function

    ''' <summary>
    ''' Projects openings onto a stadium outline: two straight sides joined by half circles. Which
    ''' pair of sides is straight depends on whether a or b is larger.
    ''' </summary>
    Private Sub CreateOpeningsBreakpointsOnOval()
        ' Sides equal within 0.0001 mm are treated as a circle.
        If Math.Abs(_Position.Geometry.Column.a.Value(Linear.mm) - _Position.Geometry.Column.b.Value(Linear.mm)) < 0.0001 Then
            CreateOpeningsBreakpointsOnCircle()
            Exit Sub
        End If

        Dim a As Double = _Position.Geometry.Column.a.Value(Linear.mm)
        Dim b As Double = _Position.Geometry.Column.b.Value(Linear.mm)
        ' Example a = 600, b = 400: o = 200, so the straight sides run x = -100..100 at y = ±200
        ' and the caps are centred at (±100,0) with radius 200, reaching x = ±300 = a/2.
        Dim o As Double = Math.Abs(a - b)
        Dim axa2 As Double = o / 2
        Dim axb2 As Double = b / 2
        Dim p1 As New PointD()

        For i As Integer = 0 To _Position.Geometry.OpeningsList.Count - 1
            Dim p2 As PointD = Geo.GetPointOnLineWithDistance(p1, New PointD(_Position.Geometry.OpeningsList(i).xs(Linear.mm), _Position.Geometry.OpeningsList(i).ys(Linear.mm)), 2 * Math.Sqrt((a ^ 2) + (b ^ 2)))
            Dim p3 As PointD
            Dim p4 As PointD
            Dim intersectionPoint As PointD

            If _Position.Geometry.Column.a.Value(Linear.mm) >= _Position.Geometry.Column.b.Value(Linear.mm) Then
                p3 = New PointD(-axa2, -axb2)
                p4 = New PointD(axa2, -axb2)
                intersectionPoint = Geo.CutLines(p1, p2, p3, p4, True, True)

                If intersectionPoint IsNot Nothing Then
                    _ListOfBreakpointPosition.Add(New BreakpointPosition(New Vector2D(intersectionPoint.X, intersectionPoint.Y)))
                    Continue For
                End If

                ' The cap on the +x side uses angles -90 to 90, the one on the -x side 90 to 270,
                ' so each cap only takes hits on its outer half.
                intersectionPoint = CutCircleLine(p1, p2, New PointD(axa2, 0), axb2, -90, 90)

                If intersectionPoint IsNot Nothing Then
                    _ListOfBreakpointPosition.Add(New BreakpointPosition(New Vector2D(intersectionPoint.X, intersectionPoint.Y)))
                    Continue For
                End If

                p3 = New PointD(axa2, axb2)
                p4 = New PointD(-axa2, axb2)
                intersectionPoint = Geo.CutLines(p1, p2, p3, p4, True, True)

                If intersectionPoint IsNot Nothing Then
                    _ListOfBreakpointPosition.Add(New BreakpointPosition(New Vector2D(intersectionPoint.X, intersectionPoint.Y)))
                    Continue For
                End If

                intersectionPoint = CutCircleLine(p1, p2, New PointD(-axa2, 0), axb2, 90, 270)

                If intersectionPoint IsNot Nothing Then
                    _ListOfBreakpointPosition.Add(New BreakpointPosition(New Vector2D(intersectionPoint.X, intersectionPoint.Y)))
                    Continue For
                End If
            Else
                ' With b > a the shape is turned: straight sides at x = ±a/2 of length o, and caps
                ' centred at (0, ±o/2) with radius a/2.
                axa2 = a / 2
                axb2 = o / 2
                p3 = New PointD(-axa2, axb2)
                p4 = New PointD(-axa2, -axb2)
                intersectionPoint = Geo.CutLines(p1, p2, p3, p4, True, True)

                If intersectionPoint IsNot Nothing Then
                    _ListOfBreakpointPosition.Add(New BreakpointPosition(New Vector2D(intersectionPoint.X, intersectionPoint.Y)))
                    Continue For
                End If

                intersectionPoint = CutCircleLine(p1, p2, New PointD(0, -axb2), axa2, 180, 360)

                If intersectionPoint IsNot Nothing Then
                    _ListOfBreakpointPosition.Add(New BreakpointPosition(New Vector2D(intersectionPoint.X, intersectionPoint.Y)))
                    Continue For
                End If

                p3 = New PointD(axa2, -axb2)
                p4 = New PointD(axa2, axb2)
                intersectionPoint = Geo.CutLines(p1, p2, p3, p4, True, True)

                If intersectionPoint IsNot Nothing Then
                    _ListOfBreakpointPosition.Add(New BreakpointPosition(New Vector2D(intersectionPoint.X, intersectionPoint.Y)))
                    Continue For
                End If

                intersectionPoint = CutCircleLine(p1, p2, New PointD(0, axb2), axa2, 0, 180)

                If intersectionPoint IsNot Nothing Then
                    _ListOfBreakpointPosition.Add(New BreakpointPosition(New Vector2D(intersectionPoint.X, intersectionPoint.Y)))
                    Continue For
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Also empties the corridor list of the exposed MotionCorridors object.
    ''' </summary>
    Private Sub Clear()
        _ListOfStudrailPositions.Clear()
        _ListOfBreakpointPosition.Clear()
        _MotionCorridors.CorridorList.Clear()
    End Sub

    Sub Init() Implements IStudrailPositionService.Init
        Init(Nothing)
    End Sub

    ''' <summary>
    ''' Reset step shared by every Create except Add. It clears all lists, takes the current model
    ''' from the view controller, and rebuilds motion corridors with the given head (or Nothing).
    ''' </summary>
    Private Sub Init(steelShearHead As ISSHProperties)
        Clear()

        ' The view controller is only set in OnApplicationServiceLoadFinished, so Init needs it to
        ' have run.
        _Position = _ViewController.Model

        If (_CreateMotionCorridorsFactory IsNot Nothing) Then
            ' A new corridor builder is made on every Init from the stored service container.
            _CreateMotionCorridors = _CreateMotionCorridorsFactory.CreateMotionCorridors(m_serviceContainer)

            If (_CreateMotionCorridors IsNot Nothing) Then
                _CreateMotionCorridors.CreateCorridors(steelShearHead)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Owned by this service and exposed as-is through the properties; Init clears them in place
    ''' rather than replacing them.
    ''' </summary>
    Dim _ListOfStudrailPositions As New List(Of IStudrailPositions)
    Dim _ListOfBreakpointPosition As New List(Of IBreakpointPosition)

    Dim _ViewController As IViewController = Nothing

    Dim _Position As HDBPosition = Nothing

    ''' <summary>
    ''' Only set by the name overloads; kept between calls.
    ''' </summary>
    Dim _isAuto As Boolean = True

    Dim _MotionCorridors As New MotionCorridors

    Dim _DefaultStudrailPositionsStrategy As IStudrailPositionsStrategyHDB = Nothing
    Dim _ManualStudrailPositionsStrategy As IStudrailPositionsStrategyHDB = Nothing
    Dim _UserArrangementStudrailPositionsStrategy As IStudrailPositionsStrategyHDB = Nothing

    Dim _CreateMotionCorridors As ICreateMotionCorridors = Nothing
    ''' <summary>
    ''' Created with the service, so corridor building runs on each Init unless the field is
    ''' changed.
    ''' </summary>
    Dim _CreateMotionCorridorsFactory As ICreateMotionCorridorsFactory = New CreateMotionCorridorsFactory()

    Dim _Calculation As ICalculationService = Nothing

    Dim _maxDiagonalsCount As Integer = 2

    Dim _DefaultStudrailPositionsStrategyHDBS As IStudrailPositionsStrategyHDBS = Nothing

    Private m_studrailPositionsStrategieFactory As IStudrailPositionsStrategieFactory

    Dim m_serviceContainer As IApplicationService
End Class
