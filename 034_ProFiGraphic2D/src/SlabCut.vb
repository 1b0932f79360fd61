Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports ProFi.Project
Imports ProFi.Contracts
Imports ProFi.Contracts.Calculation
Imports SellaVia.Log
Imports Pririra.Graphic2D
Imports SellaVia.Math.Geometry2D
Imports SellaVia.Measurement
Imports Hardcodet.Util.Dependencies
Imports FentaVan.Extensions
Imports FentaVan.ViewGraphic

Public Class SlabCut
    Inherits ASlabCutGraphicBase

	Private polygon As vp_Polygon = Nothing ' Outputpolygon
       Private slab As Slab
       Private column As Column
	Private geoCase As Integer
       ''' <summary>
       ''' The column stub drawn beyond the slab face is 0.5 m long.
       ''' </summary>
       Private support As Linear = MeasurementBase(Of Linear, MeasurementUnit(Of Linear)).Create(0.5, Linear.m)

	Private rectangle As vp_Rectangle
	Private LineLeft As vp_Line
       Private LineRight As vp_Line
       Private LineUp As vp_Line
       Private LineBottom As vp_Line
       Private LineEnd As vp_Line
	Private m_penetrationLine As vp_PolyLine
       ''' <summary>
       ''' The on-screen slab reaches six effective depths past the column face.
       ''' </summary>
       Private hmMultiplicator As Integer = 6
	Private ls As Double = 0
       Private m_withEventHandling As Boolean

       Public ReadOnly Property PenetrationLine As vp_PolyLine
           Get
               Return m_penetrationLine
           End Get
       End Property

       Public Sub New(_Viewport As vp_Viewport, serviceContainer As ProFi.Contracts.IApplicationService, withEventHandling As Boolean)
		MyBase.New(_Viewport, serviceContainer)
           m_withEventHandling = withEventHandling
       End Sub

	Public Overrides Sub Init(ByRef position As HDBPosition)
		Clear()
           ' Resetting ls and the multiplicator here undoes any widening left by a previous
           ' InitPrinting.
           ls = 0
           hmMultiplicator = 6
           slab = position.Geometry.Slab
           column = position.Geometry.Column
           geoCase = position.Common.UnitCase
           m_position = position

           MyBase.Init(position)
           CreateInputDimensionLines()
       End Sub

       ''' <summary>
       ''' The results type is not known here, so OuterPerimeter.LsAvailable is looked up by name.
       ''' If any step is missing or null, ls and the multiplicator keep the values set by Init or
       ''' Modify.
       ''' </summary>
       Public Overrides Sub InitPrinting(specification As String)
           Dim result = m_position.Results
           If result IsNot Nothing Then
               Dim lsAvailableProperty = result.GetType().GetProperty("OuterPerimeter")
               If lsAvailableProperty IsNot Nothing Then
                   Dim peOuterPerimeter = lsAvailableProperty.GetValue(result, Nothing)
                   If peOuterPerimeter IsNot Nothing Then
                       lsAvailableProperty = peOuterPerimeter.GetType().GetProperty("LsAvailable")
                       If lsAvailableProperty IsNot Nothing Then
                           Dim ls = CDbl(lsAvailableProperty.GetValue(peOuterPerimeter, Nothing))
                           If ls > 0 Then
                               ' ls is kept in cm and added straight into the slab width in
                               ' initPolygon.
                               Me.ls = MeasurementBase(Of Linear, MeasurementUnit(Of Linear)).Convert(ls, Me.m_measurementService.MainLinearUnit, Linear.cm)
                               hmMultiplicator = 1
                           End If
                           ' Once LsAvailable exists, the printed slab is cut to 2·dm plus ls
                           ' instead of the 6·dm used on screen.
                           hmMultiplicator = 2
                       End If
                   End If
               End If
           End If
           initPolygon(geoCase)
       End Sub

       Public Overrides Sub Modify(ByVal changedProperty As String)
           ' Same reset as in Init, so that an edit after printing goes back to the on-screen
           ' width.
           ls = 0
           hmMultiplicator = 6
           MyBase.Modify(changedProperty)
           ClearDimLines()
           CreateInputDimensionLines()
       End Sub

       Protected Overrides Sub initPolygon(ByVal geoCase As Integer)
           If polygon Is Nothing Then
               polygon = New vp_Polygon
               polygon.CreatePoints(6)

               LineLeft = New vp_Line
               LineLeft.LineStyle = DashStyle.DashDot
               LineRight = New vp_Line
               LineEnd = New vp_Line
               LineUp = New vp_Line
               LineBottom = New vp_Line

			m_penetrationLine = New vp_PolyLine
               m_penetrationLine.CreatePoints(3)
               rectangle = New vp_Rectangle

               ' The polygon is created once and later calls only move its points; Clear sets it
               ' back to Nothing so that the next Init builds a new one.
               MyBase.Add(polygon) ' must be the first!
               MyBase.Add(LineLeft)
               MyBase.Add(LineRight)
               MyBase.Add(LineEnd)
               MyBase.Add(LineUp)
               MyBase.Add(LineBottom)
               MyBase.Add(rectangle)
               MyBase.Add(m_penetrationLine)

               ' Giving the outline the fill colour keeps the slab from showing a border of its
               ' own. The edges that should show are drawn by the separate lines added above.
               polygon.LineColor = polygon.FillColor
           End If


           ' The six points run from the column stub to the slab face and across the slab, then
           ' back to x = 0. So point 5 always sits on the left axis and LineLeft is the vertical
           ' dash-dot axis. The slab is centred on y = 0, with faces at ±h/2, and the stub stands
           ' support beyond one face.
           If Me.SupportIsTop Then
               If slab.SlabType = EnumDictionary.SlabTyp.Composite Then
                   polygon.SetPoint(0, 0, slab.h.Value(measurementUnit) / 2 + support.Value(measurementUnit))
                   polygon.SetPointDelta(1, column.a.Value(measurementUnit), 0)
                   polygon.SetPointDelta(2, 0, -support.Value(measurementUnit))
                   ' For this slab type the width comes from half of SingleFoundationLX and does
                   ' not depend on dm. The x deltas still add up to zero: a + LX/2 − a/2 − a/2 −
                   ' LX/2.
                   polygon.SetPointDelta(3, slab.SingleFoundationLX(measurementUnit) / 2 - column.a.Value(measurementUnit) / 2, 0)
                   polygon.SetPointDelta(4, 0, -slab.h.Value(measurementUnit))
                   polygon.SetPointDelta(5, -column.a.Value(measurementUnit) / 2 - slab.SingleFoundationLX(measurementUnit) / 2, 0)
               Else
                   polygon.SetPoint(0, 0, slab.h.Value(measurementUnit) / 2 + support.Value(measurementUnit))
                   polygon.SetPointDelta(1, column.a.Value(measurementUnit), 0)
                   polygon.SetPointDelta(2, 0, -support.Value(measurementUnit))
                   ' The slab reaches dm·hmMultiplicator + ls past the column face. For example,
                   ' dm = 20 with multiplicator 6 and ls = 0 draws 120 of slab beyond the column.
                   polygon.SetPointDelta(3, slab.dm.Value(measurementUnit) * hmMultiplicator + ls, 0)
                   polygon.SetPointDelta(4, 0, -slab.h.Value(measurementUnit))
                   polygon.SetPointDelta(5, -column.a.Value(measurementUnit) - slab.dm.Value(measurementUnit) * hmMultiplicator - ls, 0)
               End If
               ' The penetration line starts where the column meets the slab face. It runs into
               ' the slab by PenetrationDepth, toward the opposite face, and then back to the
               ' axis.
               m_penetrationLine.SetPoint(0, polygon.Point(2).X, polygon.Point(2).Y)
               m_penetrationLine.SetPointDelta(1, 0, -column.PenetrationDepth.Value(measurementUnit))
               m_penetrationLine.SetPointDelta(2, -column.a.Value(measurementUnit), 0)
           Else
               polygon.SetPoint(0, 0, -slab.h.Value(measurementUnit) / 2 - support.Value(measurementUnit))
               ' Only for this product, girder direction and unit cases outside 5 to 7 does the
               ' column width come from b instead of a. Points 1 and 5 and the penetration line
               ' have to use the same width so that point 5 and the line return to x = 0.
               Dim useColumnB = m_position.Common.Product = EProduct.Pririra And m_position.Pririra.DirectionOfFDB.Equals(ELatticeGirderDirection.Vertical) And (m_position.Common.UnitCase < 5 Or m_position.Common.UnitCase > 7)
               If useColumnB Then
                   polygon.SetPointDelta(1, column.b.Value(measurementUnit), 0)
               Else
                   polygon.SetPointDelta(1, column.a.Value(measurementUnit), 0)
               End If
               polygon.SetPointDelta(2, 0, support.Value(measurementUnit))
               polygon.SetPointDelta(3, slab.dm.Value(measurementUnit) * hmMultiplicator + ls, 0)
               polygon.SetPointDelta(4, 0, slab.h.Value(measurementUnit))
               If useColumnB Then
                   polygon.SetPointDelta(5, -column.b.Value(measurementUnit) - slab.dm.Value(measurementUnit) * hmMultiplicator - ls, 0)
               Else
                   polygon.SetPointDelta(5, -column.a.Value(measurementUnit) - slab.dm.Value(measurementUnit) * hmMultiplicator - ls, 0)
               End If
               m_penetrationLine.SetPoint(0, polygon.Point(2).X, polygon.Point(2).Y)
               m_penetrationLine.SetPointDelta(1, 0, column.PenetrationDepth.Value(measurementUnit))
               If useColumnB Then
                   m_penetrationLine.SetPointDelta(2, -column.b.Value(measurementUnit), 0)
               Else
                   m_penetrationLine.SetPointDelta(2, -column.a.Value(measurementUnit), 0)
               End If
           End If

           LineLeft.SetValue(polygon.Point(0), polygon.Point(5))
           LineRight.SetValue(polygon.Point(1), polygon.Point(2))
           LineBottom.SetValue(polygon.Point(2), polygon.Point(3))

           ' The end edge of the slab is closed only for this slab type. For others the cut end
           ' stays open.
           LineEnd.Visible = slab.SlabType = EnumDictionary.SlabTyp.Composite
           If LineEnd.Visible Then
               LineEnd.SetValue(polygon.Point(3), polygon.Point(4))
           End If

           LineUp.SetValue(polygon.Point(4), polygon.Point(5))

           m_penetrationLine.Visible = IsPenetrationLineVisible()

           If m_position.Common.Product = EProduct.Pririra AndAlso m_position.Pririra.DirectionOfLoad = EDirectionOfLoad.Tension Then
               ' The precast layer is at least 4 high and otherwise 2.9 + cu in cm. For example,
               ' cu = 2 gives 4.9 and cu = 1 gives 4. It sits at the face toward which the
               ' lattice opens downward.
               Me.rectangle.SetValue(LineUp.StartPoint.X, LineUp.StartPoint.Y + (Math.Max(4, 2.4 + 0.5 + m_position.Geometry.Slab.Cu.Value(Linear.cm))), LineUp.EndPoint.X, LineUp.EndPoint.Y)
           Else
               Me.rectangle.SetValue(LineBottom.StartPoint.X, LineBottom.StartPoint.Y + (Math.Max(4, 2.4 + 0.5 + m_position.Geometry.Slab.Cu.Value(Linear.cm))), LineBottom.EndPoint.X, LineBottom.EndPoint.Y)
           End If

           ' The layer is drawn only for precast slabs.
           Me.rectangle.Visible = slab.SlabType = EnumDictionary.SlabTyp.Composite

       End Sub
       Public Overrides Sub MoveBar(ByRef bar As BarCutCollection)
           Reset()
           bar.Reset()

		Dim co As Double = slab.Co.Value(measurementUnit)
		Dim cu As Double = slab.Cu.Value(measurementUnit)

           ' With a stirrup system the covers grow by the bar height, which moves the bar
           ' reference inward by that amount. BarHeight is given in cm and converted first.
           If m_position.Arrangement.Art = EnumDictionary.HDBArt.BALKEN AndAlso bar.Count > 0 Then
               Dim barHeigth = MeasurementBase(Of Linear, MeasurementUnit(Of Linear)).Convert(bar(0).BarHeight, Linear.cm, measurementUnit)
               co += barHeigth
               cu += barHeigth
           End If

		' Points 3 and 4 swap faces with orientation. With the support on top, point 4 is the
		' lower face and point 3 the upper one, and the reverse holds otherwise. Bars at the
		' bottom always end up at lower face + cu, and others at upper face − co.
		If Me.SupportIsTop Then
               If bar.isDown Then
                   bar.MoveTo(polygon.Point(1).X, polygon.Point(4).Y + cu)
               Else
                   bar.MoveTo(polygon.Point(1).X, polygon.Point(3).Y - co)
               End If
		Else
               If bar.isDown Then
                   bar.MoveTo(polygon.Point(1).X, polygon.Point(3).Y + cu)
               Else
                   bar.MoveTo(polygon.Point(1).X, polygon.Point(4).Y - co)
               End If
		End If

           setDimLines(bar)
           SetBounds()

           ' The legend is placed on the left axis. The offset from the bounds is larger when the
           ' column stub is drawn on top.
           LegendInsertPoint = New vp_Point(LineLeft.EndPoint.X, Math.Min(Me.Bounds.Bottom, Me.Bounds.Top - (CType(IIf(Me.SupportIsTop, 55 + 10, 5 + 10), Double))))
       End Sub

       Public Overrides Sub Clear()
           MyBase.Clear()
           polygon = Nothing
           LineLeft = Nothing
           LineRight = Nothing
           LineUp = Nothing
           LineBottom = Nothing
       End Sub

       ''' <summary>
       ''' Rebuilds every dimension line from scratch. ClearDimLines runs first, so repeated calls
       ''' do not pile up dimension lines.
       ''' </summary>
       Private Sub setDimLines(ByRef bars As BarCutCollection)

           'remove
           ClearDimLines()

           Dim dimLinesTop As New DimensionLines(Me.Viewport, Me.ServiceContainer)
           Dim dimLinesBottom As New DimensionLines(Me.Viewport, Me.ServiceContainer)
           Dim dimdistTop As New List(Of DimensionLinePart)
           Dim dimdistBottom As New List(Of DimensionLinePart)
           Dim lastBarBottom As Double = 0.0

           'Vertical distances
           Dim dimdistVert As New List(Of DimensionLinePart)
           Dim dimLinesVert As New DimensionLines(Me.Viewport, Me.ServiceContainer)

           'Last Bar
           Dim dimDistLastBar As New List(Of DimensionLinePart)
           Dim dimLinesLastBar As New DimensionLines(Me.Viewport, Me.ServiceContainer)

           Dim steelShearHeadCut As ASteelShearHeadCut = Nothing
           If Me.m_position.Results IsNot Nothing AndAlso ((TypeOf m_position.Results Is ISteelShearHeadResults)) Then
               steelShearHeadCut = (New SteelShearHead2DFactory(Me.ServiceContainer, Me.m_withEventHandling)).createSteelShearHeadCut(Me.Viewport, DirectCast(m_position.Results, ISteelShearHeadResults), m_position)
           End If

           Dim dimCsColumnElement000 As New vp_Dimensional_Line(Me.Viewport)
           Dim dimCsColumnElement As New vp_Dimensional_Line(Me.Viewport)
           Dim dimCsPlattendecke As New vp_Dimensional_Line(Me.Viewport)

           Dim cs As Double = 0.0            'CcolumnSupernatant
           If steelShearHeadCut IsNot Nothing Then
               cs += steelShearHeadCut.ColumnSupernatant
           End If

           Dim i As Integer
           ' Each bar part becomes one link in a single chain that starts at 0. The first part of
           ' the first bar also carries cs, and the first part of each later bar carries the
           ' LastDistance of the bar before it. For example, with cs = 5 and parts of 10 and 15,
           ' the links are 0–15 and 15–30.
           For i = 0 To bars.Count - 1
               Dim barCut As BarCut = bars(i)
               If i = 0 Then
                   cs += barCut.Distance
               End If
               Dim j As Integer
               For j = 0 To barCut.Count - 1
                   Dim dist As Double = barCut(j).Distance
                   If (i = 0 AndAlso j = 0) Then
                       dist += cs
                   ElseIf (j = 0 AndAlso i > 0) Then
                       dist += bars(i - 1).LastDistance
                   End If
                   dimdistBottom.Add(New DimensionLinePart(lastBarBottom, dist, String.Empty, True, "", Nothing))
                   lastBarBottom += dist
               Next
           Next

           ' Takes back the first bar distance added in the loop, so that with a steel shear head
           ' cs is only the column overhang. Without a head it stays equal to the first bar
           ' distance.
           If steelShearHeadCut IsNot Nothing AndAlso bars.Count > 0 Then
               cs -= bars(0).Distance
           End If


           ' After the For loop i equals bars.Count, so this gives the last index. With no bars
           ' it becomes −1 and every bar-dependent dimension is skipped.
           i += -1
           If i >= 0 Then
               Dim barCut As BarCut = bars(i)
               If m_position.Arrangement.Art <> EnumDictionary.HDBArt.Undefiniert Then
                   dimdistBottom.Add(New DimensionLinePart(lastBarBottom, barCut.LastDistance, String.Empty, True, "", Nothing))
               End If
               If cs > 0.0 Then
                   dimdistTop.Add(New DimensionLinePart(0.0, cs, String.Empty, True, ""))
               End If
               ' A negative cs means the head ends inside the column face. The overall chain then
               ' gets a segment from cs back to 0 before the span of the bars.
               If cs < 0.0 Then
                   dimdistTop.Add(New DimensionLinePart(cs, Math.Abs(cs), String.Empty, True, ""))
                   dimdistTop.Add(New DimensionLinePart(0.0, cs + barCut.Width - barCut.LastDistance, String.Empty, True, "", Nothing))
               ElseIf steelShearHeadCut IsNot Nothing Then
                   dimdistTop.Add(New DimensionLinePart(cs, barCut.Distance + barCut.Width - barCut.LastDistance, String.Empty, True, ""))
               Else
                   dimdistTop.Add(New DimensionLinePart(cs, barCut.Distance + barCut.Width - barCut.LastDistance - cs, String.Empty, True, ""))
               End If

               Dim yPosVert As Double = 0.0
               ' The bottom-bar chain starts low enough to finish exactly at h. For example, with
               ' h = 30, cu = 3 and anchor 5, it runs 22–27 for the anchor and 27–30 for the
               ' cover, and a stirrup bar height shifts the start down by that height.
               If barCut.isDown Then
                   yPosVert = slab.h.Value(measurementUnit) - (slab.Cu.Value(measurementUnit) + barCut.AnchorHeigth)
                   If m_position.Arrangement.Art = EnumDictionary.HDBArt.BALKEN Then
                       yPosVert -= barCut.BarHeight
                   End If
                   dimdistVert.Add(New DimensionLinePart(yPosVert, barCut.AnchorHeigth, String.Empty, False, ""))
                   yPosVert += barCut.AnchorHeigth
                   If m_position.Arrangement.Art = EnumDictionary.HDBArt.BALKEN Then
                       dimdistVert.Add(New DimensionLinePart(yPosVert, barCut.BarHeight, String.Empty, False, ""))
                       yPosVert += barCut.BarHeight
                   End If
                   dimdistVert.Add(New DimensionLinePart(yPosVert, slab.Cu.Value(measurementUnit), String.Empty, False, ""))
               Else
                   dimdistVert.Add(New DimensionLinePart(yPosVert, slab.Co.Value(measurementUnit), String.Empty, False, ""))
                   yPosVert += slab.Co.Value(measurementUnit)
                   If m_position.Arrangement.Art = EnumDictionary.HDBArt.BALKEN Then
                       dimdistVert.Add(New DimensionLinePart(yPosVert, barCut.BarHeight, String.Empty, False, ""))
                       yPosVert += barCut.BarHeight
                   End If
                   dimdistVert.Add(New DimensionLinePart(yPosVert, barCut.AnchorHeigth, String.Empty, False, ""))
               End If

           End If

           Dim vPos As Double = Me.LineBottom.EndPoint.Y
           Dim hPos As Double = Me.LineRight.StartPoint.X

           If Me.SupportIsTop Then
               vPos -= slab.h.Value(measurementUnit)
           End If
           dimLinesTop.setValues(hPos, vPos, dimdistBottom, False)
           MyBase.Add(dimLinesTop)

           ' The overall chain sits one element height further out than the per-bar chain, so the
           ' two do not overlap.
           vPos = Me.LineBottom.EndPoint.Y - dimLinesBottom.ElementHeigth
           If Me.SupportIsTop Then
               vPos -= slab.h.Value(measurementUnit)
           End If
           dimLinesBottom.setValues(hPos, vPos, dimdistTop, False)
           MyBase.Add(dimLinesBottom)

           'vertical
           If Me.SupportIsTop Then
               vPos = Me.LineBottom.EndPoint.Y
               hPos = Me.LineBottom.EndPoint.X
           Else
               vPos = Me.LineUp.StartPoint.Y
               hPos = Me.LineUp.StartPoint.X
           End If

           dimLinesVert.setValues(hPos, vPos, dimdistVert, False)
           MyBase.Add(dimLinesVert)

           If Me.SupportIsTop Then
               vPos = Me.LineBottom.EndPoint.Y
               hPos = Me.LineBottom.EndPoint.X
           Else
               vPos = Me.LineUp.StartPoint.Y
               hPos = Me.LineUp.StartPoint.X
           End If
           ' The full-thickness dimension moves out by one element height only when the cover and
           ' anchor chain is present beside it.
           If dimdistVert.Count > 0 Then
               hPos += dimLinesLastBar.ElementHeigth
           End If
           dimDistLastBar.Add(New DimensionLinePart(vPos, Me.slab.h.Value(Me.measurementUnit), String.Empty, False, ""))
           dimLinesLastBar.setValues(hPos, vPos, dimDistLastBar, False, False)
           MyBase.Add(dimLinesLastBar)


           If steelShearHeadCut IsNot Nothing Then
               MyBase.Add(dimCsColumnElement000)
               If Me.SupportIsTop Then
                   dimCsColumnElement000.SetValue(steelShearHeadCut.Bounds.Left, steelShearHeadCut.Bounds.Top, steelShearHeadCut.Bounds.Left, Me.polygon.Bounds.Top, String.Empty)
                   ' The second head dimension is drawn only when the head does not end flush
                   ' with the slab face.
                   If Math.Abs(steelShearHeadCut.Bounds.Bottom - Me.polygon.Point(3).Y) > Double.Epsilon Then
                       MyBase.Add(dimCsColumnElement)
                       dimCsColumnElement.SetValue(steelShearHeadCut.Bounds.Left, Me.polygon.Point(3).Y, steelShearHeadCut.Bounds.Left, steelShearHeadCut.Bounds.Bottom, String.Empty)
                   End If
               Else
                   dimCsColumnElement000.SetValue(steelShearHeadCut.Bounds.Left, Me.polygon.Bounds.Bottom, steelShearHeadCut.Bounds.Left, steelShearHeadCut.Bounds.Bottom, String.Empty)
                   If Math.Abs(steelShearHeadCut.Bounds.Top - Me.polygon.Point(3).Y) > Double.Epsilon Then
                       MyBase.Add(dimCsColumnElement)
                       dimCsColumnElement.SetValue(steelShearHeadCut.Bounds.Left, steelShearHeadCut.Bounds.Top, steelShearHeadCut.Bounds.Left, Me.polygon.Point(3).Y, String.Empty)
                   End If
               End If
           End If

           If Me.m_penetrationLine IsNot Nothing AndAlso Me.m_penetrationLine.Visible AndAlso Me.m_penetrationLine.Count >= 2 Then
               MyBase.Add(dimCsPlattendecke)
               ' Start and end are picked so that the dimension always runs from the lower to the
               ' higher y, whatever the orientation.
               Dim p1 As vp_Point = Me.m_penetrationLine.Point(CType(IIf(Me.SupportIsTop, 1, 0), Integer))
               Dim p2 As vp_Point = Me.m_penetrationLine.Point(CType(IIf(Me.SupportIsTop, 0, 1), Integer))
               dimCsPlattendecke.SetValue(p1.X, p1.Y, p2.X, p2.Y, String.Empty)
           End If
       End Sub

       Public Overrides Sub SetLatticeGirderDimLines(ByRef latticeGirder As LatticeGirderCut, ByVal status As Boolean)

           'remove
           ClearDimLines()

           Dim dimDistPartUpper As New List(Of DimensionLinePart)
           Dim dimLinesPartUpper As New DimensionLines(Me.Viewport, Me.ServiceContainer)

           Dim dimDistPartUpperBottom As New List(Of DimensionLinePart)
           Dim dimLinesPartUpperBottom As New DimensionLines(Me.Viewport, Me.ServiceContainer)

           'Gitterträger
           Dim dimDistUpperLoopOfDiagonals As New List(Of DimensionLinePart)
           Dim dimLinesUpperLoopOfDiagonals As New DimensionLines(Me.Viewport, Me.ServiceContainer)

           'to Column
           Dim dimdistVert As New List(Of DimensionLinePart)
           Dim dimLinesVert As New DimensionLines(Me.Viewport, Me.ServiceContainer)

           ' The height chain is anchored at the face toward which the lattice opens.
           Dim dimPositionUpper As Double = CType(IIf(m_position.Pririra.DirectionOfLoad = EDirectionOfLoad.Compression, Me.LineUp.EndPoint.Y, Me.LineBottom.EndPoint.Y), Double)
           ' colTikke is the column side lying along the girder direction: a for the X direction
           ' and b otherwise.
           Dim colTikke As Double = CType(IIf(Me.m_position.Pririra.DirectionOfFDB.Equals(ELatticeGirderDirection.Horizontal), Me.m_position.Geometry.Column.a.Value(Linear.cm), Me.m_position.Geometry.Column.b.Value(Linear.cm)), Double)
           ' The dimensions sit to the right of whichever is wider, the slab or the girder, plus
           ' the column size.
           Dim PositionDim As Double = Math.Max(Me.LineBottom.Bounds.Width + colTikke, latticeGirder.Bounds.Width + colTikke)

           If m_position.Common.Product = EProduct.Pririra Then
               'Penetration
               If m_penetrationLine IsNot Nothing AndAlso Me.m_penetrationLine.Visible AndAlso Me.m_penetrationLine.Count >= 2 Then
                   Dim dimCsColumnElement As New vp_Dimensional_Line(Me.Viewport)
                   MyBase.Add(dimCsColumnElement)
                   Dim p1 As vp_Point = Me.m_penetrationLine.Point(CType(IIf(Me.SupportIsTop, 1, 0), Integer))
                   Dim p2 As vp_Point = Me.m_penetrationLine.Point(CType(IIf(Me.SupportIsTop, 0, 1), Integer))
                   dimCsColumnElement.SetValue(p1.X, p1.Y, p2.X, p2.Y, String.Empty)
               End If

               ' Without status only the total thickness is shown. The return skips the girder
               ' chains and the distance to the column.
               If status = False Then
                   dimDistPartUpper.Add(New DimensionLinePart(0, slab.h.Value(Linear.cm), String.Empty, False, ""))
                   dimLinesPartUpper.setValues(PositionDim, Me.LineUp.EndPoint.Y, dimDistPartUpper, False)
                   MyBase.Add(dimLinesPartUpper)
                   Return
               End If

               'Vertical distances
               Dim lastDistance As Double = 0.0

               dimDistPartUpperBottom.Add(New DimensionLinePart(lastDistance, Me.slab.Co.Value(Me.measurementUnit), String.Empty, False, ""))
               lastDistance += slab.Co.Value(measurementUnit)

               Dim latticeGirderHeigth As Double = latticeGirder.Bounds.Height
               ' Bounds under 0.001 in height count as no girder.
               If latticeGirderHeigth > 0.001 Then
                   ' The negative length makes this red part run from co + loop back to co,
                   ' marking the upper loop of the diagonals.
                   dimDistUpperLoopOfDiagonals.Add(New DimensionLinePart(slab.Co.Value(Me.measurementUnit) + m_position.Pririra.UpperLoopOfDiagonals.Value(Linear.cm), -m_position.Pririra.UpperLoopOfDiagonals.Value(Linear.cm), String.Empty, False, "", Color.Red))
                   dimLinesUpperLoopOfDiagonals.setValues(latticeGirder.Bounds.Left + 10, dimPositionUpper, dimDistUpperLoopOfDiagonals, False)
               End If

               If latticeGirderHeigth > 0.001 Then
                   dimDistPartUpperBottom.Add(New DimensionLinePart(lastDistance, latticeGirderHeigth, String.Empty, False, "", Color.Red))
               Else
                   ' With no girder drawn, the middle part fills the room between the covers, for
                   ' example h = 20 with co = 3 and cu = 3 gives 14, so the chain still adds up
                   ' to h.
                   latticeGirderHeigth = slab.h.Value(Me.measurementUnit) - slab.Co.Value(Me.measurementUnit) - slab.Cu.Value(Me.measurementUnit)
                   dimDistPartUpperBottom.Add(New DimensionLinePart(lastDistance, latticeGirderHeigth, String.Empty, False, ""))
               End If
               lastDistance += latticeGirderHeigth

               dimDistPartUpperBottom.Add(New DimensionLinePart(lastDistance, slab.Cu.Value(Me.measurementUnit), String.Empty, False, ""))

               dimLinesPartUpperBottom.setValues(PositionDim, dimPositionUpper, dimDistPartUpperBottom, False)
               MyBase.Add(dimLinesPartUpperBottom)
               MyBase.Add(dimLinesUpperLoopOfDiagonals)

               dimDistPartUpper.Add(New DimensionLinePart(0, slab.h.Value(Linear.cm), String.Empty, False, ""))
               If m_position.Pririra.DirectionOfLoad = EDirectionOfLoad.Compression Then
                   ' The total thickness sits one element height outside the cover chain.
                   dimLinesPartUpper.setValues(PositionDim + dimLinesPartUpperBottom.ElementHeigth, Me.LineUp.EndPoint.Y, dimDistPartUpper, False)
               Else
                   dimLinesPartUpper.setValues(PositionDim + dimLinesPartUpperBottom.ElementHeigth, Me.LineBottom.EndPoint.Y, dimDistPartUpper, False)
               End If
               MyBase.Add(dimLinesPartUpper)

               'to Column
               dimdistVert.Add(New DimensionLinePart(0, Me.m_position.Pririra.DistanceToFaceOfColumn.Value(Linear.cm), String.Empty, True, ""))
               dimLinesVert.setValues(Me.LineBottom.StartPoint.X, Me.LineBottom.StartPoint.Y, dimdistVert, False)
               MyBase.Add(dimLinesVert)


           End If


       End Sub

       ''' <summary>
       ''' The depth is shown only for these design codes and only when the depth is positive. It
       ''' is always hidden when no position is set.
       ''' </summary>
       Private Function IsPenetrationLineVisible() As Boolean
           If m_position IsNot Nothing Then
               If m_position.Common.DesignCode.Contains("SIA 262") OrElse String.Equals(m_position.Common.DesignCode, "EC2SWE") OrElse String.Equals(m_position.Common.DesignCode, "ETA") Then
                   Return m_position.Geometry.Column.PenetrationDepth.Value(measurementUnit) > 0
               End If
           End If
           Return False
       End Function

       ''' <summary>
       ''' Dimension lines are switched off for mouse use, cleared and removed. All other graphics
       ''' stay in place.
       ''' </summary>
       Private Sub ClearDimLines()
           Dim i As Integer = 0
           While i < Collection.Count

               If TypeOf Collection(i) Is DimensionLines OrElse TypeOf Collection(i) Is vp_Dimensional_Line Then
                   If TypeOf Collection(i) Is IMouseClick Then
                       Dim mouseClicked = CType(Collection(i), IMouseClick)
                       CType(mouseClicked, IMouseOver).allowMouseOver = False
                       mouseClicked.allowMouseClick = False
                   End If

                   Collection(i).Clear()
                   Collection.RemoveAt(i)         ' dim lines have to be removed
                   ' After RemoveAt the next item moves to index i. Stepping back here stops it
                   ' from being skipped.
                   i -= 1
               End If

               i += 1
           End While


       End Sub

       ''' <summary>
       ''' The polygon must already hold its points here, because it is read without a check. P1 is
       ''' always the lower face and P2 the upper one, since points 3 and 4 share the same x.
       ''' </summary>
       Private Sub CreateInputDimensionLines()
           Dim colorController = m_serviceProvider.GetService(Of ColorProxyController)()

           Dim P1 As vp_Point
           Dim P2 As vp_Point
           P1 = polygon.Point(CType(IIf(Me.SupportIsTop, 4, 3), Integer))
           P2 = polygon.Point(CType(IIf(Me.SupportIsTop, 3, 4), Integer))

           Dim dimBaseH As Double = 0.0

           ' co
           Dim dimXCo As New vp_Dimensional_Line(Me.Viewport)
           dimXCo.ID = "co"
           dimXCo.SetValue(P1.X, P2.Y - slab.Co.Value(measurementUnit), P2.X, P2.Y, "")
           dimXCo.allowEdit = True
           dimXCo.allowMouseOver = True
           dimXCo.allowMouseClick = True
           dimXCo.LineColor = colorController.DimensionLineColor
           MyBase.Add(dimXCo)

           'cu
           Dim dimXCu As New vp_Dimensional_Line(Me.Viewport)
           dimXCu.ID = "cu"
           dimXCu.SetValue(P1.X, P1.Y, P2.X, P1.Y + slab.Cu.Value(measurementUnit), "")
           dimXCu.allowEdit = True
           dimXCu.allowMouseOver = True
           dimXCu.allowMouseClick = True
           dimXCu.LineColor = colorController.DimensionLineColor
           MyBase.Add(dimXCu)

           ' Each editable dimension is shifted by the widths of the ones before it, so they
           ' stand side by side.
           dimBaseH += dimXCu.Height

           'dm (x)
           Dim dimXdimX As New vp_Dimensional_Line(Me.Viewport)
           dimXdimX.ID = "dmX"
           ' dm is measured from the slab face nearest the column stub: down from the upper face
           ' when the stub is on top, and up from the lower face otherwise.
           If Me.SupportIsTop Then
               dimXdimX.SetValue(P1.X + dimBaseH, P2.Y - slab.dm.Value(measurementUnit), P2.X + dimBaseH, P2.Y, "")
           Else
               dimXdimX.SetValue(P1.X + dimBaseH, P1.Y, P2.X + dimBaseH, P1.Y + slab.dm.Value(measurementUnit), "")
           End If

           dimXdimX.allowEdit = True
           dimXdimX.allowMouseOver = True
           dimXdimX.allowMouseClick = True
           dimXdimX.LineColor = colorController.DimensionLineColor
           MyBase.Add(dimXdimX)

           dimBaseH += dimXdimX.Height

           'dm (y)
           If m_position.Common.DesignCode.Contains("SIA") Then
               Dim dimYDMY As New vp_Dimensional_Line(Me.Viewport)
               dimYDMY.ID = "dmY"
               If Me.SupportIsTop Then
                   dimYDMY.SetValue(P1.X + dimBaseH, P2.Y - slab.DmY.Value(measurementUnit), P2.X + dimBaseH, P2.Y, "")
               Else
                   dimYDMY.SetValue(P1.X + dimBaseH, P1.Y, P2.X + dimBaseH, P1.Y + slab.DmY.Value(measurementUnit), "")
               End If

               dimYDMY.allowEdit = True
               dimYDMY.allowMouseOver = True
               dimYDMY.allowMouseClick = True
               dimYDMY.LineColor = colorController.DimensionLineColor
               MyBase.Add(dimYDMY)

               dimBaseH += dimYDMY.Height
           End If

           'h
           Dim DimYh As New vp_Dimensional_Line(Me.Viewport)
           DimYh.ID = "h"
           DimYh.SetValue(P1.X + dimBaseH, P1.Y, P2.X + dimBaseH, P2.Y, "")
           DimYh.allowEdit = True
           DimYh.allowMouseOver = True
           DimYh.allowMouseClick = True
           DimYh.LineColor = colorController.DimensionLineColor
           MyBase.Add(DimYh)
       End Sub

       ''' <summary>
       ''' The one-way bindings keep dimension lines and the precast layer in step with later theme
       ''' colour changes, not only the colour applied here.
       ''' </summary>
       Protected Overrides Sub setColorsAndBindings(ByVal colorController As ColorProxyController)
           colorController.ThrowIfNull("colorController")

           For i As Integer = 0 To Collection.Count - 1
               Dim graphicalObject As vp_ViewBase = Collection(i)
               If GetType(vp_Dimensional_Line).IsAssignableFrom(graphicalObject.GetType()) Then
                   Dim dimLine = CType(graphicalObject, vp_Dimensional_Line)
                   dimLine.LineColor = colorController.DimensionLineColor
                   m_bindings.Add(LambdaBinding.BindOneWay(Of Color)(Function() colorController.DimensionLineColor, Function() dimLine.LineColor))
                   Continue For
               End If

               If ReferenceEquals(graphicalObject, rectangle) Then
                   rectangle.FillColor = colorController.SlabColor

                   'Bindings
                   m_bindings.Add(LambdaBinding.BindOneWay(Of Color)(Function() colorController.SlabColor, Function() rectangle.FillColor))
                   Continue For
               End If
           Next
       End Sub

   End Class
