' Draws a section view of the stud-rail arrangement. It adds one StudRailCut to the base picture
' for each rail in the arrangement service's StudRailList, then adds dimension lines for rail
' spacing, for the distance from the slab edges to the rails, and for the anchor area.
' CreateArrangement is the entry point. It runs again on the calculation service's Calculated
' event and on insert or remove notices from the arrangement service, and Cleared empties the
' picture, but only when event handling was requested in the constructor. Init must supply the
' position before CreateArrangement runs. DimensionLineInsertPoint gives the Y baseline of the
' lines, and the model coordinates from rails and slabs are divided by 10 before they reach the
' viewport.
Imports ProFi.Contracts
Imports ProFi.Contracts.HDBS

Imports FentaVan.Extensions
Imports FentaVan.ViewGraphic
Imports System.ComponentModel

Imports SellaVia.Measurement
Imports SellaVia.Math
Imports ProFi.Graphic2D.HDBS
Imports ProFi.Contracts.Helper
Imports Hardcodet.Util.Dependencies
Imports System.Drawing

Namespace HDBS
    ''' <summary>
    ''' Composite picture whose children (rail cuts and dimension lines) are added through the base
    ''' Add and removed by the base Clear on every rebuild.
    ''' </summary>
    Public Class ArrangementCut : Inherits AbstractBindingPartPicture

        'Aufbauparamater
        Private _position As IPositionHDBS

        ''' <summary>
        ''' Resolved in the constructor and may be Nothing; its events are only subscribed when
        ''' withEventHandling is True.
        ''' </summary>
        Private _calculationService As ICalculationService

        ''' <summary>
        ''' Supplies StudRailList for every build step. It is cast to INotifyPropertyChanged when
        ''' subscribing or unsubscribing, so an implementation without that interface throws
        ''' InvalidCastException in the constructor or Dispose.
        ''' </summary>
        Private _arragementService As IArrangementService = Nothing

        ''' <summary>
        ''' Passed unchanged to every StudRailCut; nothing in this class reassigns it, so the cuts
        ''' always receive (0, 0).
        ''' </summary>
        Private _offSet As PointF = New PointF(0, 0)

        ''' <summary>
        ''' Only the Y component is read. It is multiplied by 10 into model units and divided back
        ''' in CreateDimensionLine, so it ends up in viewport units again.
        ''' </summary>
        Private _dimensionLineInsertPoint As PointF = New PointF(0, 0)

        ''' <summary>
        ''' Remembers the constructor choice so Dispose removes exactly the handlers that were
        ''' added.
        ''' </summary>
        Private m_withEventHandling As Boolean

        Public Shared ReadOnly measurementUnit As MeasurementUnit(Of Linear) = Linear.cm

        ''' <summary>
        ''' The base constructor runs first, so ServiceContainer and the binding list exist before
        ''' the services are resolved and the handlers are attached.
        ''' </summary>
        Public Sub New(ByVal _Viewport As vp_Viewport,
                       serviceContainer As IApplicationService, withEventHandling As Boolean)

            MyBase.New(_Viewport, serviceContainer)

            Me.m_withEventHandling = withEventHandling

            Me._calculationService = serviceContainer.GetService(Of ICalculationService)()
            If (Me.m_withEventHandling AndAlso (Not Me._calculationService Is Nothing)) Then
                AddHandler Me._calculationService.Calculated, New ICalculationService.CalculatedEventHandler(AddressOf calculated)
                AddHandler Me._calculationService.Cleared, New EventHandler(AddressOf cleared)
            End If


            Me._arragementService = serviceContainer.GetService(Of IArrangementService)()
            If Me.m_withEventHandling AndAlso Not Me._arragementService Is Nothing Then
                AddHandler CType(Me._arragementService, INotifyPropertyChanged).PropertyChanged, AddressOf Me.arragementService_PropertyChanged
            End If

        End Sub

        ''' <summary>
        ''' Must be called to release the references the services hold to this picture through its
        ''' handlers. RemoveHandler with a new delegate still detaches, because VB delegates compare
        ''' equal when their target and method match.
        ''' </summary>
        Public Sub Dispose()

            If Me.m_withEventHandling AndAlso (Not Me._calculationService Is Nothing) Then
                RemoveHandler Me._calculationService.Calculated, New ICalculationService.CalculatedEventHandler(AddressOf calculated)
                RemoveHandler Me._calculationService.Cleared, New EventHandler(AddressOf cleared)
            End If

            If Me.m_withEventHandling AndAlso Not Me._arragementService Is Nothing Then
                RemoveHandler CType(Me._arragementService, INotifyPropertyChanged).PropertyChanged, AddressOf Me.arragementService_PropertyChanged
            End If

        End Sub

        Public WriteOnly Property DimensionLineInsertPoint() As PointF
            Set(ByVal value As PointF)
                _dimensionLineInsertPoint = value
            End Set
        End Property

        ''' <summary>
        ''' Has to run before CreateArrangement, which reads AnchorConfig and the slab lengths from
        ''' this position without a null check.
        ''' </summary>
        Public Sub Init(position As IPositionHDBS)
            _position = position
        End Sub

        ''' <summary>
        ''' Rebuilds the whole picture from the current StudRailList. Nothing happens beyond Clear
        ''' when the service or the list is missing, and an empty list yields no cuts but still runs
        ''' the two dimension-line builders.
        ''' </summary>
        Public Sub CreateArrangement()

            ' Clearing first keeps repeated calls from the event handlers from stacking duplicate
            ' cuts and lines.
            Clear()

            If Not _arragementService Is Nothing AndAlso Not _arragementService.StudRailList Is Nothing Then

                ' True when the list is placed at the head; each cut receives this flag to correct
                ' its support-to-rail geometry.
                Dim supportToStudRailCorrection As Boolean =
                _arragementService.StudRailList.Placing.Equals(ElementPlacing.Head)

                Dim studRailList As IRailList = _arragementService.StudRailList

                If studRailList Is Nothing Then
                    Reset()
                    Exit Sub
                End If

                Dim dimensionPointsRight As New List(Of PointD)

                Dim dimensionPointsLeft As New List(Of PointD)

                ' Each rail becomes its own cut. It is added to the picture before Init so that it
                ' already belongs to this composite when it receives the position.
                For Each studRail As IStudRail In studRailList

                    Dim studRailCut As New StudRailCut(Me.Viewport, studRail, _offSet, supportToStudRailCorrection, ServiceContainer)
                    MyBase.Add(studRailCut)
                    studRailCut.Init(_position)

                    ' A rail pointing at 180 degrees is mirrored about a vertical axis through its
                    ' own insert point in viewport units; for example, InsertPoint.X = -300 puts
                    ' the axis at x = -30.
                    If CType(studRail, IStudrailPosition).Direction.Angle = 180 Then
                        studRailCut.Mirror(New vp_Point(CType(studRail, IStudrailPosition).InsertPoint.X / 10, 0), 90)
                    End If

                    ' Only plumb alignment collects spacing points. The side is chosen by the left
                    ' edge of the bounds, not the centre: a cut with Bounds.X = -2 and Width = 6
                    ' has its centre at 1 but goes into the left list.
                    If _position.AnchorConfig.Alignment.Equals(EAnchorAlignment.Plumb) Then
                        If studRailCut.Bounds.X >= 0 Then
                            dimensionPointsRight.Add(New PointD(studRailCut.Bounds.X +
                                                            studRailCut.Bounds.Width / 2, 0))
                        Else
                            dimensionPointsLeft.Add(New PointD(studRailCut.Bounds.X +
                                                            studRailCut.Bounds.Width / 2, 0))
                        End If


                    End If

                Next

                ' Spacing lines need the points gathered in the loop, so they can only be built
                ' after every cut exists.
                If _position.AnchorConfig.Alignment.Equals(EAnchorAlignment.Plumb) Then
                    CreateDimensionLines(dimensionPointsRight, dimensionPointsLeft)
                End If

                ' Support-to-rail lines sit on the insert-point baseline, and the anchor-area
                ' lines one line height below it, so the two rows do not overlap.
                CreateSupportToStudRailDimensionLines()

                CreateDimensionLinesAnchorArea()

                ' Reset runs only after all children are added, so it sees the complete picture.
                Reset()

            End If

        End Sub

        ''' <summary>
        ''' Chains each list in the order the PointSorter produces, drawing a line from every point
        ''' to the next one. A list of n points gives n - 1 lines, and empty or one-point lists give
        ''' none.
        ''' </summary>
        Private Sub CreateDimensionLines(ByRef dimensionPointsRight As List(Of PointD), dimensionPointsLeft As List(Of PointD))

            dimensionPointsRight.Sort(New SOLMENIA.PointSorter())

            dimensionPointsLeft.Sort(New SOLMENIA.PointSorter())

            'Create HDBS Length Area
            Dim colorProxyController As ColorProxyController = m_serviceProvider.GetService(Of ColorProxyController)()

            For Each point As PointD In dimensionPointsLeft


                Dim pointB As New PointD()

                ' IndexOf returns the first equal element, so an exact duplicate centre pairs with
                ' the element after its first occurrence, producing zero-length lines.
                If dimensionPointsLeft.IndexOf(point) >= dimensionPointsLeft.Count - 1 Then
                    Exit For
                Else
                    pointB = dimensionPointsLeft(dimensionPointsLeft.IndexOf(point) + 1)
                End If

                Dim dimensionLine As New vp_Dimensional_Line(Viewport)

                If colorProxyController IsNot Nothing Then
                    dimensionLine.LineColor = colorProxyController.DimensionLineColor
                    ' The one-way binding keeps the line colour following later changes of
                    ' DimensionLineColor, not just the value copied above.
                    Me.m_bindings.Add(LambdaBinding.BindOneWay(Function() colorProxyController.DimensionLineColor, Function() dimensionLine.LineColor))
                End If

                MyBase.Add(dimensionLine)

                ' Bounds are already in viewport units, so the points are not divided by 10 as in
                ' CreateDimensionLine.
                dimensionLine.SetValue(point.X, point.Y, pointB.X, pointB.Y, "")

            Next

            ' Same chaining for the right-hand points, using the same colour controller.
            For Each point As PointD In dimensionPointsRight


                Dim pointB As New PointD()

                If dimensionPointsRight.IndexOf(point) >= dimensionPointsRight.Count - 1 Then
                    Exit For
                Else
                    pointB = dimensionPointsRight(dimensionPointsRight.IndexOf(point) + 1)
                End If

                Dim dimensionLine As New vp_Dimensional_Line(Viewport)

                If colorProxyController IsNot Nothing Then
                    dimensionLine.LineColor = colorProxyController.DimensionLineColor
                    Me.m_bindings.Add(LambdaBinding.BindOneWay(Function() colorProxyController.DimensionLineColor, Function() dimensionLine.LineColor))
                End If

                MyBase.Add(dimensionLine)

                dimensionLine.SetValue(point.X, point.Y, pointB.X, pointB.Y, "")

            Next

        End Sub

        ''' <summary>
        ''' Measures from each slab edge at plus or minus half of distanceBetweenSlabs out to the
        ''' outermost rail (plumb) or the outermost anchor (otherwise). For example,
        ''' distanceBetweenSlabs = 4 gives edges at ±20 model units, or ±2 in the viewport.
        ''' </summary>
        Private Sub CreateDimensionLinesAnchorArea()
            Dim landscapeLength As Double
            Dim slabLength As Double
            Dim distanceBetweenSlabs As Double
            ' Only distanceBetweenSlabs is used here; the other two outputs are filled but not
            ' read.
            SlabHelper.GetSlabPartsLength(ServiceContainer, _position, landscapeLength, slabLength, distanceBetweenSlabs)

            Dim colorProxyController As ColorProxyController = m_serviceProvider.GetService(Of ColorProxyController)()

            ' This line is never added to the picture. It supplies only its Height, which lowers
            ' the baseline of these lines by one line height below the insert point.
            Dim anchorAreaDimensionLine As New vp_Dimensional_Line(Viewport)

            If colorProxyController IsNot Nothing Then
                anchorAreaDimensionLine.LineColor = colorProxyController.DimensionLineColor
                Me.m_bindings.Add(LambdaBinding.BindOneWay(Function() colorProxyController.DimensionLineColor, Function() anchorAreaDimensionLine.LineColor))
            End If

            If _position.AnchorConfig.Alignment.Equals(EAnchorAlignment.Plumb) Then

                ' With plumb alignment the rails' insert points themselves are the outer ends. A
                ' rail at X = 0 counts as a right-hand rail.
                Dim outmostRightStudRail As IStudRail = GetOutmostStudRail(False)
                Dim outmostLeftStudRail As IStudRail = GetOutmostStudRail(True)

                If Not outmostRightStudRail Is Nothing Then
                    CreateDimensionLine(New PointD((distanceBetweenSlabs / 2) * 10, (_dimensionLineInsertPoint.Y - anchorAreaDimensionLine.Height) * 10),
                                        New PointD(CType(outmostRightStudRail, IStudrailPosition).InsertPoint.X, ((_dimensionLineInsertPoint.Y - anchorAreaDimensionLine.Height) * 10)))
                End If

                If Not outmostLeftStudRail Is Nothing Then
                    CreateDimensionLine(New PointD(CType(outmostLeftStudRail, IStudrailPosition).InsertPoint.X, ((_dimensionLineInsertPoint.Y - anchorAreaDimensionLine.Height) * 10)),
                                        New PointD(-(distanceBetweenSlabs / 2) * 10, (_dimensionLineInsertPoint.Y - anchorAreaDimensionLine.Height) * 10))
                End If

            Else

                ' For other alignments the outer ends come from the anchors beyond the outermost
                ' rail element.
                Dim x1 As Double = GetOutmostAnchorX(True)
                Dim x2 As Double = GetOutmostAnchorX(False)

                ' GetOutmostAnchorX returns 0 when nothing is found, so an anchor exactly at X = 0
                ' is also skipped.
                If Not x2 = 0 Then
                    CreateDimensionLine(New PointD((distanceBetweenSlabs / 2) * 10, (_dimensionLineInsertPoint.Y - anchorAreaDimensionLine.Height) * 10),
                                        New PointD(x2, (_dimensionLineInsertPoint.Y - anchorAreaDimensionLine.Height) * 10))
                End If

                If Not x1 = 0 Then
                    CreateDimensionLine(New PointD(x1, (_dimensionLineInsertPoint.Y - anchorAreaDimensionLine.Height) * 10),
                                        New PointD(-(distanceBetweenSlabs / 2) * 10, (_dimensionLineInsertPoint.Y - anchorAreaDimensionLine.Height) * 10))
                End If

            End If

        End Sub

        ''' <summary>
        ''' Draws one line per side from the slab edge to a chosen rail, placed on the insert-point
        ''' Y with no offset.
        ''' </summary>
        Private Sub CreateSupportToStudRailDimensionLines()
            Dim landscapeLength As Double
            Dim slabLength As Double
            Dim distanceBetweenSlabs As Double
            SlabHelper.GetSlabPartsLength(ServiceContainer, _position, landscapeLength, slabLength, distanceBetweenSlabs)

            Dim outmostRightStudRail As IStudRail = Nothing
            Dim outmostLeftStudRail As IStudRail = Nothing

            If _position.AnchorConfig.Alignment.Equals(EAnchorAlignment.Parallel) Then
                ' Parallel alignment picks sides by direction: the first rail at 0 degrees for the
                ' right and the first at 180 degrees for the left, regardless of X.
                outmostRightStudRail = _arragementService.StudRailList.Where(Function(d) CType(d, IStudrailPosition).Direction.Angle.Equals(0.0)).FirstOrDefault()
                outmostLeftStudRail = _arragementService.StudRailList.Where(Function(d) CType(d, IStudrailPosition).Direction.Angle.Equals(180.0)).FirstOrDefault()

                If Not outmostRightStudRail Is Nothing Then
                    Dim firstPoint As PointD = New PointD(CDbl(distanceBetweenSlabs / 2) * 10, CDbl(_dimensionLineInsertPoint.Y * 10))
                    Dim secondPoint As PointD = New PointD(CDbl(CType(outmostRightStudRail, IStudrailPosition).InsertPoint.X), CDbl(_dimensionLineInsertPoint.Y * 10))

                    ' The IIf pair orders the ends so the smaller X comes first; with the edge at
                    ' 20 and the rail at 35 the line runs from 20 to 35. IIf returns Object, so
                    ' both arguments are evaluated and converted back to PointD.
                    CreateDimensionLine(IIf(firstPoint.X < secondPoint.X, firstPoint, secondPoint), IIf(firstPoint.X < secondPoint.X, secondPoint, firstPoint))

                End If

                If Not outmostLeftStudRail Is Nothing Then
                    Dim firstPoint As PointD = New PointD(CDbl(-distanceBetweenSlabs / 2) * 10, CDbl(_dimensionLineInsertPoint.Y * 10))
                    Dim secondPoint As PointD = New PointD(CDbl(CType(outmostLeftStudRail, IStudrailPosition).InsertPoint.X), CDbl(_dimensionLineInsertPoint.Y * 10))

                    CreateDimensionLine(IIf(firstPoint.X < secondPoint.X, firstPoint, secondPoint), IIf(firstPoint.X < secondPoint.X, secondPoint, firstPoint))

                End If
            Else
                Dim studrails As IEnumerable(Of IStudRail)

                'Rechts begradigt - "Outmost" heißt hier:
                'Rechts - kleinste Verdrehung nach rechts (größte Verdrehung nach links - siehe Beginn der Projektierung)
                'Links - größte Verdrehung nach rechts
                studrails = _arragementService.StudRailList.Where(Function(i) CType(i, IStudrailPosition).InsertPoint.X > 0)
                If studrails.Count > 0 Then
                    ' The rail nearest the centre is taken, the smallest positive X, which matches
                    ' the German note above; on ties the first in list order wins.
                    outmostRightStudRail = _arragementService.StudRailList.Where(Function(d) CType(d, IStudrailPosition).InsertPoint.X = studrails.Min(Function(m) CType(m, IStudrailPosition).InsertPoint.X)).FirstOrDefault()
                End If

                studrails = _arragementService.StudRailList.Where(Function(i) CType(i, IStudrailPosition).InsertPoint.X < 0)
                If studrails.Count > 0 Then
                    ' Mirror case for the left, the negative X closest to zero.
                    outmostLeftStudRail = _arragementService.StudRailList.Where(Function(d) CType(d, IStudrailPosition).InsertPoint.X = studrails.Max(Function(m) CType(m, IStudrailPosition).InsertPoint.X)).FirstOrDefault()
                End If

                If Not outmostRightStudRail Is Nothing Then
                    Dim firstPoint As PointD = New PointD(CDbl(distanceBetweenSlabs / 2) * 10, CDbl(_dimensionLineInsertPoint.Y * 10))
                    Dim secondPoint As PointD = New PointD(CDbl(CType(outmostRightStudRail, IStudrailPosition).InsertPoint.X), CDbl(_dimensionLineInsertPoint.Y * 10))

                    CreateDimensionLine(IIf(firstPoint.X < secondPoint.X, firstPoint, secondPoint), IIf(firstPoint.X < secondPoint.X, secondPoint, firstPoint))

                End If

                ' The left edge sits at minus half the slab distance, so for rails left of it the
                ' IIf swaps the ends as well.
                If Not outmostLeftStudRail Is Nothing Then
                    Dim firstPoint As PointD = New PointD(CDbl(-distanceBetweenSlabs / 2) * 10, CDbl(_dimensionLineInsertPoint.Y * 10))
                    Dim secondPoint As PointD = New PointD(CDbl(CType(outmostLeftStudRail, IStudrailPosition).InsertPoint.X), CDbl(_dimensionLineInsertPoint.Y * 10))

                    CreateDimensionLine(IIf(firstPoint.X < secondPoint.X, firstPoint, secondPoint), IIf(firstPoint.X < secondPoint.X, secondPoint, firstPoint))

                End If
            End If

        End Sub

        ''' <summary>
        ''' Scans all rails for the one with the largest X at or above 0 (right) or the smallest X
        ''' below 0 (left). It returns Nothing when a side has no rail, and strict comparisons keep
        ''' the first rail on ties.
        ''' </summary>
        Private Function GetOutmostStudRail(Optional leftSide As Boolean = False) As IStudRail

            Dim outMostLeftStudRail As IStudRail = Nothing
            Dim outMostRightStudRail As IStudRail = Nothing

            For Each studRail As IStudRail In _arragementService.StudRailList
                If Not leftSide Then
                    If CType(studRail, IStudrailPosition).InsertPoint.X >= 0 Then
                        If outMostRightStudRail Is Nothing Then outMostRightStudRail = studRail
                        If CType(studRail, IStudrailPosition).InsertPoint.X > CType(outMostRightStudRail, IStudrailPosition).InsertPoint.X Then outMostRightStudRail = studRail
                    End If
                Else
                    If CType(studRail, IStudrailPosition).InsertPoint.X < 0 Then
                        If outMostLeftStudRail Is Nothing Then outMostLeftStudRail = studRail
                        If CType(studRail, IStudrailPosition).InsertPoint.X < CType(outMostLeftStudRail, IStudrailPosition).InsertPoint.X Then outMostLeftStudRail = studRail
                    End If
                End If
            Next

            Return If(leftSide, outMostLeftStudRail, outMostRightStudRail)

        End Function

        ''' <summary>
        ''' Gibt die X-Koordinate des Außenliegensten (Ganzen) Anschlusses zurück.
        ''' X-Koordinate beziehen sich auf die Position der HDBS - Innenliegskante
        ''' </summary>
        ''' <param name="leftSide"></param>
        ''' <returns></returns>
        Private Function GetOutmostAnchorX(Optional leftSide As Boolean = False) As Double

            'Kumulierter Abstand (Abstand zum 1. Alternativ-Anschluss + halbe länge des Alternativ-Anschlusses + .... + halbe länge letzter alternativ Anschluss + halber länge Ganzanschluss)
            Dim distance As Double = 0
            ' The element with the largest DistanceToInsertPoint on the outermost rail is the
            ' outer end; the distances of its anchors are then added beyond it.
            Dim outMostLeftStudRailElement As IStudRailElement = Nothing
            Dim outMostRightStudRailElement As IStudRailElement = Nothing
            Dim outMostLeftStudRail As IStudRail = GetOutmostStudRail(True)

            Dim outMostRightStudRail As IStudRail = GetOutmostStudRail(False)

            If Not leftSide Then
                If Not outMostRightStudRail Is Nothing Then

                    'Finde Stabelement mit größten Abstand vom iP (= Anschluss der weiter nach außen liegt)
                    For Each studRailElement As IStudRailElement In outMostRightStudRail.Elements
                        If outMostRightStudRailElement Is Nothing Then outMostRightStudRailElement = studRailElement
                        If studRailElement.DistanceToInsertPoint > outMostRightStudRailElement.DistanceToInsertPoint Then outMostRightStudRailElement = studRailElement
                    Next

                    'Hilfsanschlüsse (innerhalb des Stabelements)
                    If Not outMostRightStudRailElement Is Nothing Then
                        For Each anchor As IAnchor In outMostRightStudRailElement.Anchors
                            distance = distance + anchor.Distance
                        Next
                    End If
                End If
            Else
                If Not outMostLeftStudRail Is Nothing Then

                    'Finde Stabelement mit größten Abstand
                    For Each studRailElement As IStudRailElement In outMostLeftStudRail.Elements
                        If outMostLeftStudRailElement Is Nothing Then outMostLeftStudRailElement = studRailElement
                        If studRailElement.DistanceToInsertPoint > outMostLeftStudRailElement.DistanceToInsertPoint Then outMostLeftStudRailElement = studRailElement
                    Next

                    'Hilfsanschlüsse (innerhalb des Stabelements)
                    If Not outMostLeftStudRailElement Is Nothing Then
                        For Each anchor As IAnchor In outMostLeftStudRailElement.Anchors
                            distance = distance + anchor.Distance
                        Next
                    End If
                End If

            End If

            Dim X As Double

            ' The left side subtracts and the right side adds. For a left rail at -300 with an
            ' element at 50 and anchors 20 + 30, X = -300 - 50 - 50 = -400; the right counterpart
            ' at 300 gives 400.
            If leftSide And (Not outMostLeftStudRail Is Nothing) And (Not outMostLeftStudRailElement Is Nothing) Then
                X = CType(outMostLeftStudRail, IStudrailPosition).InsertPoint.X - outMostLeftStudRailElement.DistanceToInsertPoint - distance
            ElseIf (Not leftSide) And Not (outMostRightStudRail Is Nothing) And Not (outMostRightStudRailElement Is Nothing) Then
                X = CType(outMostRightStudRail, IStudrailPosition).InsertPoint.X + outMostRightStudRailElement.DistanceToInsertPoint + distance
            Else
                ' 0 covers a missing rail or a rail without elements, and callers treat 0 as
                ' nothing to draw.
                X = 0
            End If

            Return X


        End Function

        ''' <summary>
        ''' Shared helper that takes model coordinates and divides both points by 10 into viewport
        ''' units; for example, (20, 35) becomes (2, 3.5). It also adds the line with the same
        ''' colour binding used elsewhere.
        ''' </summary>
        Private Sub CreateDimensionLine(pointA As PointD, pointB As PointD)

            Dim dimensionLine As New vp_Dimensional_Line(Viewport)

            'Create Binding
            Dim colorProxyController As ColorProxyController = m_serviceProvider.GetService(Of ColorProxyController)()
            If colorProxyController IsNot Nothing Then
                dimensionLine.LineColor = colorProxyController.DimensionLineColor
                Me.m_bindings.Add(LambdaBinding.BindOneWay(Function() colorProxyController.DimensionLineColor, Function() dimensionLine.LineColor))
            End If

            MyBase.Add(dimensionLine)
            dimensionLine.SetValue(pointA.X / 10, pointA.Y / 10, pointB.X / 10, pointB.Y / 10, "")

        End Sub

        ''' <summary>
        ''' Any completed calculation rebuilds the picture without refreshing the viewport;
        ''' refreshing is left to the caller.
        ''' </summary>
        Private Sub calculated(ByVal sender As Object, ByVal e As EventArgs)

            CreateArrangement()
        End Sub

        ''' <summary>
        ''' Uses the base Clear only; no Reset follows here, unlike after a rebuild.
        ''' </summary>
        Private Sub cleared(ByVal sender As Object, ByVal e As EventArgs)
            Clear()
        End Sub

        ''' <summary>
        ''' Only insert and remove notices trigger a rebuild, and this path also refreshes the
        ''' viewport because no calculation step follows it. Other property names are ignored.
        ''' </summary>
        Private Sub arragementService_PropertyChanged(sender As Object, e As PropertyChangedEventArgs)

            Select Case e.PropertyName
                Case "RemoveStudRail", "InsertStudRail"
                    CreateArrangement()
                    Me.Viewport.Refresh()
            End Select
        End Sub

    End Class
End Namespace
