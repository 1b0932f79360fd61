' Draws the section of a single foundation under a column: a column stub above a slab, an optional
' penetration line and dimension lines, all in centimetres. initPolygon builds the eight-point
' outline and the four-point penetration line, shifts both horizontally, and stores the SlabPoints
' and SupportPoints rectangles. MoveBar places a bar collection using those rectangles and then
' rebuilds the bar-related dimension lines and the legend point. Modify instead rebuilds the
' outline and the editable input dimension lines co, cu, dmX, dmY and h. Both paths first remove
' every existing dimension line, so only one of the two sets is present at a time.
Imports System.Drawing
Imports FentaVan.ViewGraphic
Imports SellaVia.Math
Imports SellaVia.Measurement
Imports ProFi.Contracts
Imports ProFi.Contracts.Calculation
Imports ProFi.Contracts.EnumDictionary
Imports ProFi.Project

Public Class SlabCutGraphicSingleFoundation

    Inherits ASlabCutGraphicBase

#Region "Members"

    Private m_polyLine As vp_PolyLine
    ''' <summary>
    ''' Fixed drawn height of the column stub, 0.5 m, which is 50 in the cm drawing unit.
    ''' </summary>
    Private m_supportHeigh As Linear = Linear.Create(0.5, Linear.m)
    Private m_penetrationLine As vp_PolyLine
    ''' <summary>
    ''' Handed to the shear-head factory whenever a shear-head cut is built for dimensioning.
    ''' </summary>
    Private m_withEventHandling As Boolean

#End Region

#Region "Constructor"

    Public Sub New(viewport As vp_Viewport, serviceContainer As IApplicationService, withEventHandling As Boolean)

        MyBase.New(viewport, serviceContainer)

        m_withEventHandling = withEventHandling

    End Sub

#End Region

#Region "Overriden Methods: ASlabCutGraphicBase"

    Protected Overrides Sub initPolygon(ByVal geoCase As Integer)

        ' Discards all previous items, dimension lines included, so each call starts from an empty
        ' graphic.
        Clear()

        m_polyLine = New vp_PolyLine
        Add(m_polyLine)
        m_polyLine.CreatePoints(8)

        m_penetrationLine = New vp_PolyLine
        m_penetrationLine.CreatePoints(4)
        Add(m_penetrationLine)

        Dim slab As Slab = m_position.Geometry.Slab
        Dim column As Column = m_position.Geometry.Column

        'Rechnen im lokalen System (Ursprung unten links)
        m_polyLine.SetPoint(0, (column.a.Value(measurementUnit) / 2), (slab.h.Value(measurementUnit) / 2) + m_supportHeigh.Value(measurementUnit))
        m_polyLine.SetPointDelta(1, (0), -m_supportHeigh.Value(measurementUnit))
        m_polyLine.SetPointDelta(2, (slab.SingleFoundationLX(measurementUnit) / 2) - (column.a.Value(measurementUnit) / 2), (0))
        m_polyLine.SetPointDelta(3, (0), -slab.h.Value(measurementUnit))
        m_polyLine.SetPointDelta(4, -slab.SingleFoundationLX(measurementUnit), (0))
        m_polyLine.SetPointDelta(5, (0), +slab.h.Value(measurementUnit))
        m_polyLine.SetPointDelta(6, (slab.SingleFoundationLX(measurementUnit) / 2) - (column.a.Value(measurementUnit) / 2), (0))
        m_polyLine.SetPointDelta(7, (0), +m_supportHeigh.Value(measurementUnit))

        'Rechnen im lokalen System (Ursprung unten links)
        m_penetrationLine.SetPoint(0, m_polyLine.Point(1).X, m_polyLine.Point(1).Y)
        m_penetrationLine.SetPointDelta(1, (0), -column.PenetrationDepth.Value(measurementUnit))
        m_penetrationLine.SetPointDelta(2, -column.a.Value(measurementUnit), (0))
        m_penetrationLine.SetPointDelta(3, (0), +column.PenetrationDepth.Value(measurementUnit))

        'um Ursprung mittig zu setzen
        m_polyLine.Move((slab.SingleFoundationLX(measurementUnit) / 2), (0))
        m_penetrationLine.Move((slab.SingleFoundationLX(measurementUnit) / 2), (0))

        'Penetrationlinie nur sichtbar wenn bei Geometrie eine Penetrationtiefe <> 0 angegeben ist (=> siehe BAP 262)
        m_penetrationLine.Visible = IsPenetrationLineVisible()

        ' RectangleF keeps the size positive. Example: with LX = 200 and h = 40 this gives X =
        ' -100, Y = 20, width 200, height 40, and RectangleF.Bottom = Y + Height = 60.
        SlabPoints = New RectangleF(CSng(-slab.SingleFoundationLX(measurementUnit) / 2.0F), CSng(slab.h.Value(measurementUnit) / 2.0F), CSng(slab.SingleFoundationLX(measurementUnit)), CSng(slab.h.Value(measurementUnit)))

        ' Example: column a = 30, h = 40 and stub 50 give X = -15, Y = 70, width 30, height 50.
        SupportPoints = New RectangleF(CSng(-column.a.Value(measurementUnit) / 2.0F), CSng(slab.h.Value(measurementUnit) / 2.0F + m_supportHeigh.Value(measurementUnit)), CSng(column.a.Value(measurementUnit)), CSng(m_supportHeigh.Value(measurementUnit)))

    End Sub

#End Region

#Region "Public Methods"

    ''' <summary>
    ''' Die Stabdarstellungen werden entsprechende der X-Bewegung angepasst
    ''' </summary>
    ''' <param name="bar"></param>
    Public Overrides Sub MoveBar(ByRef bar As BarCutCollection)

        ' The anchor sits right of centre, on the slab's upper or lower face. Example: LX = 200
        ' and a = 30 give X = 100 + 15 = 115, and h = 40 gives Y = ±20.
        Dim p As New PointD With {
            .X = (SlabPoints.Width / 2.0F + SupportPoints.Right),
            .Y = CDbl(IIf(bar.isDown, -SlabPoints.Height / 2.0F, SlabPoints.Height / 2.0F))
        }

        'Höhenparameter der Bewehrung abziehen
        p.Y += CDbl(IIf(bar.isDown, m_position.Geometry.Slab.Cu.Value(measurementUnit), -m_position.Geometry.Slab.Co.Value(measurementUnit)))

        'Verschieben zu Ursprung
        bar.EnableLeft(-SupportPoints.Width)
        bar.MoveTo(p.X, p.Y)

        'Dimensionslinien einfügen
        'Dimensionslinien für Bewehrungsstäbe bilden nur die statische Verankerung oder setzen der Laschen ab entsprechendem Werker (h = x1+x2+...) ab. Bei Winkellaschen die Dimensionslinien nun auch in der Skizze darstellen
        setDimensionLines(bar)

    End Sub

    ''' <summary>
    ''' Unlike the base Modify, this also replaces any bar dimension lines with the editable input
    ''' dimension lines.
    ''' </summary>
    Public Overrides Sub Modify(ByVal changedProperty As String)
        'Polygon je nach Konstruktionsfall setzen
        initPolygon(m_position.Common.UnitCase)

        'nach neuem Setzen der Punkte Bound neu setzen
        SetBounds()

        'Neu aus Properties erstellen
        CreateInputDimensionLines()
    End Sub

#End Region

#Region "Privates Methods"

    Protected Sub setDimensionLines(ByVal bars As BarCutCollection)

        ClearDimLines()

        setVerticalDimensionLines(bars)
        setAnchorDimensionLines(bars)

        ' Bounds are refreshed after the dimension lines are added so the legend point below
        ' accounts for them.
        SetBounds()

        'Position unterhalb Polygon ansetzten
        LegendInsertPoint = New vp_Point(0, Math.Min(Bounds.Bottom, Bounds.Top - CDbl(IIf(SupportIsTop, 65, 15))))

    End Sub

    Private Sub setVerticalDimensionLines(ByVal bars As BarCutCollection)

        ' Accumulated horizontal offset so the slab-height chain is drawn outside the bar height
        ' chain. It stays 0 when there are no bars.
        Dim width As Double = 0

        If bars IsNot Nothing AndAlso bars.Collection.Count > 0 Then

            width = setHeightDimensionLines(bars).ElementHeigth

        End If

        width += setSlabHeightDimensionLines(width).ElementHeigth

        Dim steelShearHeadCut As ASteelShearHeadCut = Nothing
        If m_position.Results IsNot Nothing AndAlso TypeOf m_position.Results Is ISteelShearHeadResults Then
            ' A shear-head cut is created only to read its bounds for dimensioning. It is not
            ' added to this graphic.
            steelShearHeadCut = (New SteelShearHead2DFactory(ServiceContainer, m_withEventHandling)).createSteelShearHeadCut(Viewport, DirectCast(m_position.Results, ISteelShearHeadResults), m_position)
        End If

        Dim dimLineSteelShearHead1 As New vp_Dimensional_Line(Viewport)
        Dim dimLineSteelShearHead2 As New vp_Dimensional_Line(Viewport)
        Dim dimLinePenetration As New vp_Dimensional_Line(Viewport)

        If steelShearHeadCut IsNot Nothing Then
            'Dimensionslinie Schubkopf
            Add(dimLineSteelShearHead1)
            ' With Y = h/2, SlabPoints.Bottom - 2 * Height evaluates to h/2 + h - 2h = -h/2, the
            ' slab's lower face.
            dimLineSteelShearHead1.SetValue(steelShearHeadCut.Bounds.Left, steelShearHeadCut.Bounds.Bottom - steelShearHeadCut.Bounds.Height, steelShearHeadCut.Bounds.Left, SlabPoints.Bottom - 2 * SlabPoints.Height, String.Empty)
            ' A second line is added only when the shear head's bottom differs from SlabPoints.Y,
            ' which is the case of a special notch from the slab.
            If Math.Abs(steelShearHeadCut.Bounds.Bottom - SlabPoints.Y) > Double.Epsilon Then
                'Bei Sonderausklinkung von der Platte
                Add(dimLineSteelShearHead2)
                dimLineSteelShearHead2.SetValue(steelShearHeadCut.Bounds.Left, SlabPoints.Y, steelShearHeadCut.Bounds.Left, steelShearHeadCut.Bounds.Bottom, String.Empty)
            End If
        End If

        If m_penetrationLine IsNot Nothing AndAlso m_penetrationLine.Visible AndAlso m_penetrationLine.Count >= 2 Then
            Add(dimLinePenetration)

            ' Swapping the two points when the support is on top reverses the direction in which
            ' the penetration depth is dimensioned.
            Dim p1 As vp_Point = m_penetrationLine.Point(IIf(SupportIsTop, 1, 0))
            Dim p2 As vp_Point = m_penetrationLine.Point(IIf(SupportIsTop, 0, 1))
            dimLinePenetration.SetValue(p1.X, p1.Y, p2.X, p2.Y, String.Empty)
        End If

    End Sub

    Private Function setHeightDimensionLines(bars As BarCutCollection) As DimensionLines

        Dim parts As New List(Of DimensionLinePart)
        Dim pct As New DimensionLines(Viewport, ServiceContainer)

        ' Only the last bar in the collection defines the height chain. The caller guarantees the
        ' collection is non-empty.
        Dim cutDown As BarCut = bars(bars.Collection.Count - 1)

        Dim height As Double = 0

        With m_position.Geometry.Slab
            If cutDown.isDown Then
                ' The chain is stacked so it ends at the slab height. Example: h = 40, Cu = 3 and
                ' anchor 10 start the anchor part at 27, then Cu spans 37 to 40. For STEGELEMENT
                ' the bar height is subtracted here and inserted between them.
                height = SlabPoints.Height - (.Cu.Value(measurementUnit) + cutDown.AnchorHeigth)
                If m_position.Arrangement.Art = HDBArt.STEGELEMENT Then
                    height -= cutDown.BarHeight
                End If

                parts.Add(New DimensionLinePart(height, cutDown.AnchorHeigth, String.Empty, False, "", Nothing))
                height += cutDown.AnchorHeigth

                If m_position.Arrangement.Art = HDBArt.STEGELEMENT Then
                    parts.Add(New DimensionLinePart(height, cutDown.BarHeight, String.Empty, False, "", Nothing))
                    height += cutDown.BarHeight
                End If

                parts.Add(New DimensionLinePart(height, .Cu.Value(measurementUnit), String.Empty, False, "", Nothing))
            Else
                ' Upper bars stack from 0 upward: top cover Co first, then the bar height for
                ' STEGELEMENT, then the anchor height.
                parts.Add(New DimensionLinePart(height, .Co.Value(measurementUnit), String.Empty, False, "", Nothing))
                height += .Co.Value(measurementUnit)

                If m_position.Arrangement.Art = HDBArt.STEGELEMENT Then
                    parts.Add(New DimensionLinePart(height, cutDown.BarHeight, String.Empty, False, "", Nothing))
                    height += cutDown.BarHeight
                End If

                parts.Add(New DimensionLinePart(height, cutDown.AnchorHeigth, String.Empty, False, "", Nothing))
            End If
        End With

        pct.setValues(SlabPoints.Width, SlabPoints.Top, parts, False)
        Add(pct)

        Return pct

    End Function

    Private Function setSlabHeightDimensionLines(marginX As Double) As DimensionLines

        Dim parts As New List(Of DimensionLinePart)
        Dim pct As New DimensionLines(Viewport, ServiceContainer)

        ' One part spanning the full slab thickness h, starting at h/2.
        parts.Add(New DimensionLinePart(SlabPoints.Height / 2, SlabPoints.Height, String.Empty, False, "", Nothing))

        ' Offset by marginX so this line clears the bar height chain drawn at the slab width.
        pct.setValues(SlabPoints.Width + marginX, -SlabPoints.Bottom, parts, False, False)
        Add(pct)

        Return pct

    End Function

    Private Sub setAnchorDimensionLines(bars As BarCutCollection)

        setRightAnchorDimensionLines(bars)

    End Sub

    Private Sub setRightAnchorDimensionLines(bars As BarCutCollection)

        Dim leftDistance As Double = 0
        Dim rightDistance As Double = 0
        Dim distance As Double

        Dim pct As New DimensionLines(Viewport, ServiceContainer)
        Dim parts As New List(Of DimensionLinePart)

        Dim pctBottom As New DimensionLines(Viewport, ServiceContainer)
        Dim partsBottom As New List(Of DimensionLinePart)

        Dim steelShearHeadCut As ASteelShearHeadCut = Nothing
        If m_position.Results IsNot Nothing AndAlso TypeOf m_position.Results Is ISteelShearHeadResults Then
            steelShearHeadCut = (New SteelShearHead2DFactory(ServiceContainer, m_withEventHandling)).createSteelShearHeadCut(Viewport, DirectCast(m_position.Results, ISteelShearHeadResults), m_position)
        End If

        If steelShearHeadCut IsNot Nothing Then
            leftDistance += steelShearHeadCut.ColumnSupernatant
        End If

        Dim index As Integer

        ' Integer division means only the first half of the bars is dimensioned. Example: 5 bars
        ' give indices 0 to 1.
        For index = 0 To bars.Count \ 2 - 1

            Dim cutBar1 As BarCut = bars(index)

            'Zeichne Vorsprung von Links
            If index = 0 Then leftDistance += cutBar1.Distance

            For innerIndex As Integer = 0 To cutBar1.Count - 1

                distance = cutBar1(innerIndex).Distance
                ' The first part of each later bar also spans the previous bar's trailing
                ' distance, so the chain stays continuous.
                If index = 0 AndAlso innerIndex = 0 Then
                    distance += leftDistance
                ElseIf innerIndex = 0 AndAlso index > 0 Then
                    distance += bars(index - 1).LastDistance
                End If

                parts.Add(New DimensionLinePart(rightDistance, distance, String.Empty, True, "", Nothing))
                rightDistance += distance

            Next

        Next

        ' The For variable ends one past the last index. With fewer than 2 bars the loop does not
        ' run, index is 0, and it becomes -1, which skips the closing parts.
        index -= 1

        If index >= 0 Then
            Dim csbLast As BarCut = bars(index)

            ' Bar arrangement Folie gets no closing part for the trailing distance.
            If m_position.Arrangement.Art <> HDBArt.Folie Then
                parts.Add(New DimensionLinePart(rightDistance, csbLast.LastDistance, String.Empty, True, "", Nothing))
            End If

            'Überstand befüllen
            If leftDistance > 0 Then
                partsBottom.Add(New DimensionLinePart(0, leftDistance, String.Empty, True, "", Nothing))
            ElseIf leftDistance < 0 Then
                'Überstand und Stabanfang Distance links zeichnen
                partsBottom.Add(New DimensionLinePart(leftDistance, Math.Abs(leftDistance), String.Empty, True, "", Nothing))
                partsBottom.Add(New DimensionLinePart(0, leftDistance + csbLast.Width - csbLast.LastDistance, String.Empty, True, "", Nothing))
            Else
                partsBottom.Add(New DimensionLinePart(bars(0).Distance + leftDistance, csbLast.Distance + csbLast.Width - csbLast.LastDistance, String.Empty, True, "", Nothing))
            End If

        End If

        ' Drawn under the slab, starting at the midpoint of slab width plus column width, i.e. (LX
        ' + a) / 2.
        pct.setValues((SlabPoints.Width + SupportPoints.Width) / 2, -SlabPoints.Height / 2, parts, False)
        Add(pct)

        ' Placed directly below the main chain by that chain's drawn height.
        pctBottom.setValues((SlabPoints.Width + SupportPoints.Width) / 2, -SlabPoints.Height / 2 - pct.ElementHeigth, partsBottom, False)
        Add(pctBottom)

    End Sub

    Private Sub ClearDimLines()

        Dim index As Integer = 0
        ' Collection.Count is re-read on each pass because items are removed during the loop.
        Do While index < Collection.Count
            If TypeOf Collection.Item(index) Is DimensionLines OrElse TypeOf Collection.Item(index) Is vp_Dimensional_Line Then

                Collection.RemoveAt(index)
                ' Stepping back after RemoveAt ensures the element that shifts into this slot is
                ' also checked.
                index -= 1

            End If
            index += 1
        Loop

    End Sub

    Private Function IsPenetrationLineVisible() As Boolean

        If m_position IsNot Nothing Then
            ' The depth is shown only for design codes containing "SIA 262" or equal to "EC2SWE"
            ' or "ETA", and only when it is positive. Every other case returns False.
            If m_position.Common.DesignCode.Contains("SIA 262") OrElse m_position.Common.DesignCode = "EC2SWE" OrElse m_position.Common.DesignCode = "ETA" Then
                Return m_position.Geometry.Column.PenetrationDepth.Value(measurementUnit) > 0
            End If
        End If

        Return False

    End Function

    Private Sub CreateInputDimensionLines()

        ClearDimLines()

        Dim slab As Slab = m_position.Geometry.Slab

        ' Points 3 and 2 are taken as the bottom and top of the slab's right edge, and all input
        ' dimensions are measured along that edge.
        Dim pBottomRight As vp_Point = m_polyLine.Point(3)
        Dim pTopRight As vp_Point = m_polyLine.Point(2)

        Dim currentX As Double = 0

        Dim dimLineCo As vp_Dimensional_Line = New vp_Dimensional_Line(Viewport) With {.ID = "co"}
        ' Measured down from the top face by Co. It does not advance currentX because it does not
        ' overlap cu, which is measured up from the bottom face.
        dimLineCo.SetValue(pBottomRight.X, pTopRight.Y - slab.Co.Value(measurementUnit), pTopRight.X, pTopRight.Y, "")
        With dimLineCo
            .allowEdit = True
            .allowMouseOver = True
            .allowMouseClick = True
        End With
        Me.Add(dimLineCo)

        Dim dimLineCu As vp_Dimensional_Line = New vp_Dimensional_Line(Viewport) With {.ID = "cu"}
        dimLineCu.SetValue(pBottomRight.X, pBottomRight.Y, pTopRight.X, pBottomRight.Y + slab.Cu.Value(measurementUnit), "")
        With dimLineCu
            .allowEdit = True
            .allowMouseOver = True
            .allowMouseClick = True
        End With
        Me.Add(dimLineCu)

        ' Each further line is shifted right by the drawn height of the previous one, so the lines
        ' sit side by side.
        currentX += dimLineCu.Height

        Dim dimLineDmX As vp_Dimensional_Line = New vp_Dimensional_Line(Viewport) With {.ID = "dmX"}
        ' The effective depth dm is measured from the top face when the support is on top,
        ' otherwise from the bottom face.
        If SupportIsTop Then
            dimLineDmX.SetValue(pBottomRight.X + currentX, pTopRight.Y - slab.dm.Value(measurementUnit), pTopRight.X + currentX, pTopRight.Y, "")
        Else
            dimLineDmX.SetValue(pBottomRight.X + currentX, pBottomRight.Y, pTopRight.X + currentX, pBottomRight.Y + slab.dm.Value(measurementUnit), "")
        End If
        With dimLineDmX
            .allowEdit = True
            .allowMouseOver = True
            .allowMouseClick = True
        End With
        Me.Add(dimLineDmX)

        currentX += dimLineDmX.Height

        ' A second effective depth dmY is offered only for design codes containing "SIA".
        If m_position.Common.DesignCode.Contains("SIA") Then

            Dim dimLineDmY As vp_Dimensional_Line = New vp_Dimensional_Line(Viewport) With {.ID = "dmY"}
            If SupportIsTop Then
                dimLineDmY.SetValue(pBottomRight.X + currentX, pTopRight.Y - slab.DmY.Value(measurementUnit), pTopRight.X + currentX, pTopRight.Y, "")
            Else
                dimLineDmY.SetValue(pBottomRight.X + currentX, pBottomRight.Y, pTopRight.X + currentX, pBottomRight.Y + slab.DmY.Value(measurementUnit), "")
            End If
            With dimLineDmY
                .allowEdit = True
                .allowMouseOver = True
                .allowMouseClick = True
            End With
            Me.Add(dimLineDmY)

            currentX += dimLineDmY.Height

        End If

        Dim dimLineH As vp_Dimensional_Line = New vp_Dimensional_Line(Viewport) With {.ID = "h"}
        ' The full slab height h is the outermost line, after all the cover and depth lines.
        dimLineH.SetValue(pBottomRight.X + currentX, pBottomRight.Y, pTopRight.X + currentX, pTopRight.Y, "")
        With dimLineH
            .allowEdit = True
            .allowMouseOver = True
            .allowMouseClick = True
        End With
        Me.Add(dimLineH)

    End Sub

#End Region

End Class
