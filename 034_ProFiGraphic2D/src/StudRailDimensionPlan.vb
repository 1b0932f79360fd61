' Builds chains of dimension lines along each motion corridor, one line between each pair of
' neighbouring points. For each corridor it collects the stud rails whose insert points lie in a
' polygon around the corridor line, together with the corridor's start and end. PointSorter orders
' these points along the corridor, in a direction chosen from the side of the origin where the
' corridor lies. The points are then offset by the rail length and joined into vp_Dimensional_Line
' items. Clear keeps the list behind DimensionLines in step with the children, and arrangement
' edits rebuild the lines when event handling is on.
Imports FentaVan.ViewGraphic
Imports System.Drawing
Imports SellaVia.Math
Imports ProFi.Contracts
Imports Hardcodet.Util.Dependencies
Imports FentaVan.Extensions
Imports Pririra.Graphic2D

''' <summary>
''' Orders points along one axis for List.Sort: bottomToTop sorts by ascending Y, topToBottom by
''' descending Y, leftToRight by ascending X and rightToLeft by descending X. The other coordinate
''' is ignored, so points equal on the sort axis compare as equal.
''' </summary>
Public Class PointSorter
    Implements IComparer(Of PointD)

    Public Enum eDirection
        bottomToTop
        rightToLeft
        topToBottom
        leftToRight
    End Enum

    Private _sortBy As eDirection = eDirection.bottomToTop

    Public Sub New(ByVal direction As eDirection)
        _sortBy = direction
    End Sub

    Public Property SortBy As eDirection
        Get
            Return _sortBy
        End Get
        Set(value As eDirection)
            _sortBy = value
        End Set
    End Property

    Public Function Compare(ByVal x As PointD, ByVal y As PointD) As Integer Implements IComparer(Of PointD).Compare
        Select Case _sortBy
            Case eDirection.bottomToTop
                Compare = x.Y.CompareTo(y.Y)
            Case eDirection.rightToLeft
                ' Arguments are swapped for the descending directions; for example, with
                ' rightToLeft X 50 sorts before X 20, because comparing 20 with 50 gives a
                ' negative result.
                Compare = y.X.CompareTo(x.X)
            Case eDirection.topToBottom
                Compare = y.Y.CompareTo(x.Y)
            Case eDirection.leftToRight
                Compare = x.X.CompareTo(y.X)
        End Select
    End Function
End Class

Public Class StudRailDimensionPlan
    Inherits AbstractBindingPartPicture

    ''' <summary>
    ''' Holds the lines created since the last Clear, exposed through DimensionLines.
    ''' </summary>
    Private _dimLines As New List(Of vp_Dimensional_Line)
    Private _calculationService As ICalculationService = Nothing
    Private _arragementService As IArrangementService = Nothing
    Private _OffSet As New PointF(0, 0)
    Private _dimensionLineInsertPointParallel As New PointF(0, 0)
    Private _studRailPositionService As IStudrailPositionService = Nothing
    Dim m_withEventHandling As Boolean

    Public Sub New(ByVal _Viewport As vp_Viewport, ByVal serviceContainer As IApplicationService, ByVal withEventHandling As Boolean)
        MyBase.New(_Viewport, serviceContainer)
        m_withEventHandling = withEventHandling
        _calculationService = serviceContainer.GetService(Of ICalculationService)
        If m_withEventHandling AndAlso _calculationService IsNot Nothing Then
            AddHandler _calculationService.Cleared, AddressOf calculationService_Cleared
            AddHandler _calculationService.Calculated, AddressOf calculationService_Calculated
        End If
        _arragementService = serviceContainer.GetService(Of IArrangementService)
        If m_withEventHandling AndAlso _arragementService IsNot Nothing Then
            AddHandler _arragementService.PropertyChanged, AddressOf arragementService_PropertyChanged
        End If
        _studRailPositionService = serviceContainer.GetService(Of IStudrailPositionService)

    End Sub

    Public Sub Dispose()
        If m_withEventHandling AndAlso _calculationService IsNot Nothing Then
            RemoveHandler _calculationService.Calculated, AddressOf calculationService_Calculated
            RemoveHandler _calculationService.Cleared, AddressOf calculationService_Cleared
        End If
        If m_withEventHandling AndAlso _arragementService IsNot Nothing Then
            RemoveHandler _arragementService.PropertyChanged, AddressOf arragementService_PropertyChanged
        End If
    End Sub

    Public ReadOnly Property DimensionLines As List(Of vp_Dimensional_Line)
        Get
            Return _dimLines
        End Get
    End Property

    Public Property OffSet As PointF
        Get
            Return _OffSet
        End Get
        Set(value As PointF)
            _OffSet = value
        End Set
    End Property

    Public WriteOnly Property DimensionLineInsertPointParallel As PointF
        Set(value As PointF)
            _dimensionLineInsertPointParallel = value
        End Set
    End Property

    Private Sub calculationService_Cleared(sender As Object, e As EventArgs)
        Clear()
    End Sub

    Private Sub calculationService_Calculated(sender As Object, e As EventArgs)
    End Sub

    ''' <summary>
    ''' Dragging, inserting or removing a rail rebuilds only the lines and redraws the viewport.
    ''' </summary>
    Private Sub arragementService_PropertyChanged(sender As Object, e As ComponentModel.PropertyChangedEventArgs)
        Select Case e.PropertyName
            Case "DragDropStudRail", "InsertStudRail", "RemoveStudRail"
                CreateDimensionLines()
                Me.Viewport.Refresh()
        End Select
    End Sub

    ''' <summary>
    ''' Clearing both the children and the line list keeps DimensionLines matching what is drawn.
    ''' </summary>
    Public Overrides Sub Clear()
        MyBase.Clear()
        _dimLines.Clear()

    End Sub

    ''' <summary>
    ''' Löst sich von der Arbeitsweise in früheren Versionen und legt die Bemaßungslinien hintereinaner auf eine Linie
    ''' </summary>
    Friend Sub CreateDimensionLines()
        ' Starts from an empty plan, so each call replaces all lines instead of adding to them.
        Clear()

        ' Without the position service or a stud rail list, the plan is hidden and left empty.
        If _studRailPositionService Is Nothing Or _arragementService Is Nothing OrElse _arragementService.StudRailList Is Nothing Then
            Visible = False
            Return
        End If

        For Each motionCorridor As ICorridor In _studRailPositionService.MotionCorridors.CorridorList
            Dim dimensionPoints As New List(Of PointD)
            Dim stripOffset As Double = 0
            Dim leftPoints As New List(Of PointD)
            Dim sortDir As PointSorter.eDirection = PointSorter.eDirection.bottomToTop

            ' With no rails nothing is drawn for the corridor; the first element of the first rail
            ' supplies the strip width used for every corridor.
            If _arragementService.StudRailList.Count > 0 Then
                stripOffset = _arragementService.StudRailList(0).Elements.Item(0).StripWidth
                ' The search polygon is built around the corridor line, with half the strip width
                ' passed for each side.
                leftPoints = SellaVia.Math.Geo.GetPointsLineAround(motionCorridor.StartVec.ToPointD, motionCorridor.EndVec.ToPointD, stripOffset / 2, stripOffset / 2)

                For Each studRail As IStudRail In _arragementService.StudRailList
                    ' Only rails whose insert point lies inside that polygon are dimensioned for
                    ' this corridor.
                    If SellaVia.Math.Geo.PointInPolygon(leftPoints, studRail.InsertPoint.ToPointD) Then
                        dimensionPoints.Add(studRail.InsertPoint.ToPointD)
                    End If
                Next

                sortDir = GetDirection(motionCorridor)
                ' Adding the corridor ends makes the chain also run from each end to the outermost
                ' rail.
                dimensionPoints.Add(motionCorridor.StartVec.ToPointD)
                dimensionPoints.Add(motionCorridor.EndVec.ToPointD)
                dimensionPoints.Sort(New PointSorter(sortDir))
                AddLengthDistance(sortDir, dimensionPoints)

                ' Each point is paired with the next one in sorted order, and the last point ends
                ' the loop. For example, sorted Y values 0, 150, 300 and 500 give three lines: 0
                ' to 150, 150 to 300 and 300 to 500.
                For Each point As PointD In dimensionPoints
                    Dim nextPoint As New PointD()
                    If dimensionPoints.IndexOf(point) < dimensionPoints.Count - 1 Then
                        nextPoint = dimensionPoints.Item(dimensionPoints.IndexOf(point) + 1)
                    Else
                        Exit For
                    End If
                    CreateDimensionLine(New vp_Point(point.X, point.Y), New vp_Point(nextPoint.X, nextPoint.Y))
                Next

            End If
        Next

        Move(_OffSet.X, _OffSet.Y)

    End Sub

    ''' <summary>
    ''' Creates one line between two points, colored and bound like the other lines, and records it
    ''' in the line list.
    ''' </summary>
    Private Sub CreateDimensionLine(ByVal pointA As vp_Point, ByVal pointB As vp_Point)
        Dim ColorFiller As ColorProxyController = Nothing
        Dim ViewPortDimensionalLine As New vp_Dimensional_Line(Me.Viewport)

        ColorFiller = GetService(Of ColorProxyController)(m_serviceProvider)
        If ColorFiller IsNot Nothing Then
            ViewPortDimensionalLine.LineColor = ColorFiller.DimensionLineColor
            m_bindings.Add(LambdaBinding.BindOneWay(Function() ColorFiller.DimensionLineColor, Function() ViewPortDimensionalLine.LineColor))
        End If

        Add(ViewPortDimensionalLine)

        ' Coordinates are divided by 10 for the viewport, so points (1200, 300) and (1200, 800)
        ' become (120, 30) and (120, 80); the text is left empty.
        ViewPortDimensionalLine.SetValue(CDbl(pointA.X / 10), CDbl(pointA.Y / 10), CDbl(pointB.X / 10), CDbl(pointB.Y / 10), "")
        _dimLines.Add(ViewPortDimensionalLine)
    End Sub

    ''' <summary>
    ''' Picks the sort direction from where both corridor ends lie: both right of the origin gives
    ''' bottomToTop, both left gives topToBottom, both above gives rightToLeft and both below gives
    ''' leftToRight. X is tested first, so ends with positive X and positive Y count as right. When
    ''' no case matches, the function returns the enum's default, bottomToTop.
    ''' </summary>
    Private Function GetDirection(ByVal motionCorridor As ICorridor) As PointSorter.eDirection
        If motionCorridor.StartVec.X > 0 And motionCorridor.EndVec.X > 0 Then
            Return PointSorter.eDirection.bottomToTop
        ElseIf motionCorridor.StartVec.X < 0 And motionCorridor.EndVec.X < 0 Then
            Return PointSorter.eDirection.topToBottom
        ElseIf motionCorridor.StartVec.Y > 0 And motionCorridor.EndVec.Y > 0 Then
            Return PointSorter.eDirection.rightToLeft
        ElseIf motionCorridor.StartVec.Y < 0 And motionCorridor.EndVec.Y < 0 Then
            Return PointSorter.eDirection.leftToRight
        End If
    End Function

    ''' <summary>
    ''' Adds the length of the first rail to each point on the axis across the corridor. The sign is
    ''' positive for corridors right of or above the origin and negative for those left of or below
    ''' it, so the shift points away from the origin.
    ''' </summary>
    Private Sub AddLengthDistance(ByVal direction As PointSorter.eDirection, ByRef dimensionPoints As List(Of PointD))
        Dim studRailLength As Double = _arragementService.StudRailList(0).Length

        Select Case direction
            Case PointSorter.eDirection.bottomToTop
                For Each point As PointD In dimensionPoints
                    point.X += studRailLength
                Next

            Case PointSorter.eDirection.rightToLeft
                For Each point As PointD In dimensionPoints
                    point.Y += studRailLength
                Next

            Case PointSorter.eDirection.topToBottom
                For Each point As PointD In dimensionPoints
                    point.X -= studRailLength
                Next

            Case PointSorter.eDirection.leftToRight
                For Each point As PointD In dimensionPoints
                    point.Y -= studRailLength
                Next

        End Select
    End Sub

End Class
