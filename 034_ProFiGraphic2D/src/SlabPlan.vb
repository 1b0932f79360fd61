' Draws the plan view of a slab around a column as viewport items: one polygon outline, optional
' edge lines, up to four dotted axis lines and up to four filled joint strips. Init captures the
' slab, column, unit case, lattice data and position, then runs initRectangle, SetLines, SetAxis
' and SetPririraJoint in that order and binds colors last. Modify repeats the same builders on the
' stored state. Lengths are in centimetres, mostly around the column centre, and the integer unit
' case (1 to 10) selects each builder's branch. Axis lines appear only for SlabTyp.Slab when the
' product is not EProduct.Pririra, and joints only for SlabTyp.Slab when it is not EProduct.ProFi.
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports FentaVan.Extensions
Imports FentaVan.ViewGraphic
Imports Hardcodet.Util.Dependencies
Imports SellaVia.Measurement
Imports ProFi.Contracts
Imports ProFi.Contracts.EnumDictionary
Imports ProFi.Project
Imports ProFi.Project.Extensions

''' <summary>
''' Every drawn item is kept in a field so repeated builds reuse the same objects: a builder adds an
''' item to the base Collection only when it is missing, and removes it when the current case does
''' not need it.
''' </summary>
Public Class SlabPlan
    Inherits AGraphicItem

    ''' <summary>
    ''' Only hands the viewport and service container to the base; nothing is drawn until Init
    ''' supplies a position.
    ''' </summary>
    Sub New(ByVal _Viewport As vp_Viewport, ByVal serviceContainer As IApplicationService)
        MyBase.New(_Viewport, serviceContainer)
    End Sub

#Region "Member variables"

    ''' <summary>
    ''' Made lazily by initRectangle and set back to Nothing by Clear, so the first build after
    ''' Clear creates and adds a new polygon; SetLines reads its first, last and second-to-last
    ''' points, so it must be built first.
    ''' </summary>
    Private m_rectangle As vp_Polygon = Nothing
    Private slab As Slab
    Private column As Column
    ''' <summary>
    ''' Read once from position.Common.UnitCase in Init; Modify reuses the stored value, so a
    ''' changed unit case takes effect only through another Init.
    ''' </summary>
    Private geoCase As Integer

    ''' <summary>
    ''' Each edge line exists only while the matching column edge flag is set; otherwise SetLines
    ''' removes it and sets the field to Nothing.
    ''' </summary>
    Private lineLeft, lineRight, lineUp, lineBottom As vp_Line
    ''' <summary>
    ''' Four elements, indices 0 to 3, filled lazily by SetAxis; in most cases 0/1 form one pair and
    ''' 2/3 another, each pair drawn axisGap either side of a centre line.
    ''' </summary>
    Private axis(3) As vp_Line
    ''' <summary>
    ''' Four strips built lazily by SetPririraJoint; 0 and 1 run in one direction and 2 and 3 in the
    ''' other, which is why visibility is set in those pairs.
    ''' </summary>
    Private joint(3) As vp_Rectangle
    ''' <summary>
    ''' Its LatticeGriderOrientation decides in SetAxis whether the dotted pairs run vertically
    ''' (Width) or horizontally.
    ''' </summary>
    Private bondProof As BondProof

    ''' <summary>
    ''' Half the joint width. SetPririraJoint overwrites it from the position before any use.
    ''' </summary>
    Private jointWidth_2 As Double = 2
    ''' <summary>
    ''' Kept for the later builders, which read Common.Product and the Pririra joint settings from
    ''' it on every Init and Modify.
    ''' </summary>
    Private m_position As HDBPosition

#End Region

#Region "Methods"

    ''' <summary>
    ''' Clear runs first so MyBase.Clear runs and m_rectangle becomes Nothing, forcing a new
    ''' outline; the fields are loaded before the builders because SetAxis and SetPririraJoint read
    ''' m_position in their guard conditions.
    ''' </summary>
    Public Overrides Sub Init(ByRef position As HDBPosition)

        Clear()
        slab = position.Geometry.Slab
        column = position.Geometry.Column
        geoCase = position.Common.UnitCase
        bondProof = position.LatticeBeam
        Me.m_position = position

        ' initRectangle has to run before SetLines, which takes its endpoints from the polygon's
        ' points.
        initRectangle(geoCase)
        SetLines()
        ' Orientation is read from bondProof on every call, so Modify picks up orientation changes
        ' on the same object.
        SetAxis(geoCase, bondProof.LatticeGriderOrientation)
        SetPririraJoint(geoCase)

        ' Colors are bound last so every item added by the builders is already in the collection
        ' when the loop walks it.
        setColorsAndBindings()

    End Sub

    ''' <summary>
    ''' Relies on slab captured by Init. For any slab type other than SlabTyp.Slab, the outline is
    ''' hidden and given a transparent fill and gray line before colors are bound again; for
    ''' SlabTyp.Slab nothing changes.
    ''' </summary>
    Public Overrides Sub InitPrinting(ByVal specification As String)
        If slab.SlabType <> SlabTyp.Slab Then
            m_rectangle.FillColor = Color.Transparent
            m_rectangle.LineColor = Color.Gray
            m_rectangle.Visible = False
            setColorsAndBindings()
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds outline, edge lines, axes and joints from the slab, column, unit case and position
    ''' captured by Init, in Init's order but without Clear, so existing items are refilled rather
    ''' than replaced.
    ''' </summary>
    Public Overrides Sub Modify(ByVal changedProperty As String)

        initRectangle(geoCase)
        SetLines()
        SetAxis(geoCase, bondProof.LatticeGriderOrientation)
        SetPririraJoint(geoCase)
        setColorsAndBindings()

    End Sub

    ''' <summary>
    ''' After this the Rectangle property returns Nothing until the next Init.
    ''' </summary>
    Public Overrides Sub Clear()
        MyBase.Clear()
        m_rectangle = Nothing
    End Sub

    ''' <summary>
    ''' Builds the outline around the origin with the column footprint spanning ±aX horizontally and
    ''' ±aY vertically; straight runs are added with NewPointDelta as offsets from the previous
    ''' point and rounded parts with CreateCurve. A unit case outside 1 to 10 leaves the polygon
    ''' empty.
    ''' </summary>
    Private Sub initRectangle(ByVal geoCase As Integer)

        If m_rectangle Is Nothing Then
            m_rectangle = New vp_Polygon
            Add(m_rectangle)
        End If

        ' size sets how far the outline reaches beyond the column; for example slab.dm of 20 cm
        ' gives 20 × 6 = 120.
        Dim size As Double = slab.dm.Value(measurementUnit) * hmMultiplicator

        ' Example used below: lx 30 and ly 40 give aX 15 and aY 20, with size 120, c_top 10 and
        ' c_side 10.
        Dim lx As Double = Column.a.Value(measurementUnit)
        Dim ly As Double = Column.b.Value(measurementUnit)
        Dim aX As Double = lx / 2
        Dim aY As Double = ly / 2

        ' c_top extends the shape past the column on the upper or lower side and c_side on the
        ' left or right side in the edge cases.
        Dim c_top As Double = Column.e.Value(measurementUnit)
        Dim c_side As Double = Column.c.Value(measurementUnit)

        ' The same polygon object is emptied and refilled, so it keeps its place in the collection
        ' across Modify calls.
        m_rectangle.Clear()

        ' Stays transparent for every shape except the SlabTyp.Slab rectangles, which switch to
        ' black below.
        m_rectangle.LineColor = Color.Transparent

        Select Case geoCase
            Case 1 ' Dalle normale

                ' For SlabTyp.Slab the outline is a plain rectangle of the foundation size; points
                ' run top-left, bottom-left, bottom-right, top-right, so the last-to-first segment
                ' that SetLines uses is the top side.
                If slab.SlabType = SlabTyp.Slab Then


                    ' lx and ly are overwritten only inside this branch; the other cases still use
                    ' the column values.
                    lx = slab.SingleFoundationLX(measurementUnit)
                    ly = slab.SingleFoundationLY(measurementUnit)

                    m_rectangle.NewPoint(-lx / 2, ly / 2)
                    m_rectangle.NewPoint(-lx / 2, -ly / 2)
                    m_rectangle.NewPoint(lx / 2, -ly / 2)
                    m_rectangle.NewPoint(lx / 2, ly / 2)
                    m_rectangle.LineColor = Color.Black

                Else

                    ' Starts on the right side, size beyond the column, and walks around with
                    ' straight runs as long as the column sides (ly up, lx across) and a
                    ' CreateCurve call at each of the four corners; with the example the first
                    ' point is (135, -20).
                    m_rectangle.NewPoint(aX + size, -aY)
                    m_rectangle.NewPointDelta(0, ly)
                    m_rectangle.CreateCurve(-size, 0, 90, 32)
                    m_rectangle.NewPointDelta(-lx, 0)
                    m_rectangle.CreateCurve(0, -size, 90, 32)
                    m_rectangle.NewPointDelta(0, -ly)
                    m_rectangle.CreateCurve(size, 0, 90, 32)
                    m_rectangle.NewPointDelta(lx, 0)
                    m_rectangle.CreateCurve(0, size, 90, 32)

                End If

            ' The vertical runs are ly + c_top long, so the shape extends c_top past the column on
            ' the upper side; with the example the first point is (-135, 30) and the first run
            ' goes 50 down to y -20.
            Case 2
                m_rectangle.NewPoint(-aX - size, aY + c_top)
                m_rectangle.NewPointDelta(0, -ly - c_top)
                m_rectangle.CreateCurve(size, 0, 90, 32)
                m_rectangle.NewPointDelta(lx, 0)
                m_rectangle.CreateCurve(0, size, 90, 32)
                m_rectangle.NewPointDelta(0, ly + c_top)

                ' For a column on the lower edge the shape is passed through Drive with 180.0 so
                ' the extension faces down instead.
                If Column.IsEdgeDown Then
                    m_rectangle.Drive(New vp_Point, 180.0)
                End If

            ' The horizontal runs are lx + c_side long and start c_side left of the column; with
            ' the example the shape starts at (-25, -20) and the first run goes 40 to the right.
            Case 3 ' bord rechts/links

                m_rectangle.NewPoint(-aX - c_side, -aY)
                m_rectangle.NewPointDelta(lx + c_side, 0)
                m_rectangle.CreateCurve(0, size, 90, 32)
                m_rectangle.NewPointDelta(0, ly)
                m_rectangle.CreateCurve(-size, 0, 90, 32)
                m_rectangle.NewPointDelta(-lx - c_side, 0)

                ' A right-edge column passes the shape through Drive with 180.0.
                If Column.IsEdgeRight Then
                    m_rectangle.Drive(New vp_Point, 180.0)
                End If

            ' Only one rounded corner is drawn, and the last run is lx + c_side + size long back
            ' to the left. Both Mirror calls apply when the column is on the right and lower edges
            ' at once.
            Case 4 ' bord rechts/links oder unten / oben (konvexe Ecke)

                m_rectangle.NewPoint(-aX - c_side, -aY)
                m_rectangle.NewPointDelta(lx + c_side, 0)
                m_rectangle.CreateCurve(0, size, 90, 32)
                m_rectangle.NewPointDelta(0, ly + c_top)
                m_rectangle.NewPointDelta(-lx - c_side - size, 0)

                If Column.IsEdgeRight Then
                    m_rectangle.Mirror(New vp_Point, 90)
                End If

                If Column.IsEdgeDown Then
                    m_rectangle.Mirror(New vp_Point, 0)
                End If

            ' For non-Slab types a single 360° curve with 128 steps starts at (aX + size, 0); only
            ' aX enters, so ly has no effect on this shape.
            Case 5 ' Kreis

                If slab.SlabType = SlabTyp.Slab Then

                    lx = slab.SingleFoundationLX(measurementUnit)
                    ly = slab.SingleFoundationLY(measurementUnit)

                    m_rectangle.NewPoint(-lx / 2, ly / 2)
                    m_rectangle.NewPoint(-lx / 2, -ly / 2)
                    m_rectangle.NewPoint(lx / 2, -ly / 2)
                    m_rectangle.NewPoint(lx / 2, ly / 2)
                    m_rectangle.LineColor = Color.Black

                Else

                    m_rectangle.NewPoint(aX + size, 0)
                    m_rectangle.CreateCurve(0, aX + size, 360, 128)

                End If

            ' Uses aX in both directions with one 180° curve. The Drive angle comes from the first
            ' set flag in the order down, left, right; an upper-edge column keeps the shape as
            ' built.
            Case 6 ' konkave Ecke

                m_rectangle.NewPoint(-aX - size, aX + c_top)
                m_rectangle.NewPointDelta(0, -aX - c_top)
                m_rectangle.CreateCurve(aX + size, 0, 180, 64)
                m_rectangle.NewPointDelta(0, aX + c_top)

                If Column.IsEdgeDown Then
                    m_rectangle.Drive(New vp_Point, 180.0)
                ElseIf Column.IsEdgeLeft Then
                    m_rectangle.Drive(New vp_Point, 90.0)
                ElseIf Column.IsEdgeRight Then
                    m_rectangle.Drive(New vp_Point, 270.0)
                End If

            ' Same sequence as case 4, but the start height uses aX, the first run is aX + c_side
            ' and the curve call uses aX + size.
            Case 7 ' konvexe Ecke

                m_rectangle.NewPoint(-aX - c_side, -aX)
                m_rectangle.NewPointDelta(aX + c_side, 0)
                m_rectangle.CreateCurve(0, aX + size, 90, 32)
                m_rectangle.NewPointDelta(0, aX + c_top)
                m_rectangle.NewPointDelta(-lx - c_side - size, 0)

                If Column.IsEdgeRight Then
                    m_rectangle.Mirror(New vp_Point, 90)
                End If

                If Column.IsEdgeDown Then
                    m_rectangle.Mirror(New vp_Point, 0)
                End If

            ' Same as case 4 without c_side or c_top, with the upward run lx rather than ly +
            ' c_top.
            Case 8 ' konvexe Ecke

                m_rectangle.NewPoint(-aX, -aX)
                m_rectangle.NewPointDelta(lx, 0)
                m_rectangle.CreateCurve(0, size, 90, 32)
                m_rectangle.NewPointDelta(0, lx)
                m_rectangle.NewPointDelta(-lx - size, 0)

                If Column.IsEdgeRight Then
                    m_rectangle.Mirror(New vp_Point, 90)
                End If

                If Column.IsEdgeDown Then
                    m_rectangle.Mirror(New vp_Point, 0)
                End If

            ' Same path as case 2 but the vertical runs are ly only, with no c_top extension.
            Case 9 ' konkave Ecken
                m_rectangle.NewPoint(-aX - size, aY)
                m_rectangle.NewPointDelta(0, -ly)
                m_rectangle.CreateCurve(size, 0, 90, 32)
                m_rectangle.NewPointDelta(lx, 0)
                m_rectangle.CreateCurve(0, size, 90, 32)
                m_rectangle.NewPointDelta(0, ly)

                If Column.IsEdgeDown Then
                    m_rectangle.Drive(New vp_Point, 180.0)
                ElseIf Column.IsEdgeLeft Then
                    m_rectangle.Drive(New vp_Point, 90.0)
                ElseIf Column.IsEdgeRight Then
                    m_rectangle.Drive(New vp_Point, 270.0)
                End If

            ' For non-Slab types the shape depends on which column side is longer: wider gives
            ' curves joined by horizontal runs of lx - ly, taller gives two half curves joined by
            ' vertical runs of ly - lx, and equal sides give the full circle of case 5.
            Case 10   ' Dalle normale ohne pririra

                If slab.SlabType = SlabTyp.Slab Then


                    lx = slab.SingleFoundationLX(measurementUnit)
                    ly = slab.SingleFoundationLY(measurementUnit)

                    m_rectangle.NewPoint(-lx / 2, ly / 2)
                    m_rectangle.NewPoint(-lx / 2, -ly / 2)
                    m_rectangle.NewPoint(lx / 2, -ly / 2)
                    m_rectangle.NewPoint(lx / 2, ly / 2)
                    m_rectangle.LineColor = Color.Black

                Else

                    ' Example: lx 40 and ly 30 give dx_dy 10, taking the first branch with 10 cm
                    ' straight runs.
                    Dim dx_dy As Double = lx - ly

                    If dx_dy > 0 Then
                        Dim dx As Double = lx - ly
                        m_rectangle.NewPoint(aX + size, 0)
                        m_rectangle.CreateCurve(-size - aY, 0, 90, 32)
                        m_rectangle.NewPointDelta(-dx, 0)
                        m_rectangle.CreateCurve(0, -size - aY, 180, 64)
                        m_rectangle.NewPointDelta(dx, 0)
                        m_rectangle.CreateCurve(0, size + aY, 0, 90, 32)
                    ElseIf dx_dy < 0 Then
                        Dim dy As Double = ly - lx
                        m_rectangle.NewPoint(aX + size, 0)
                        ' Rises dy/2 first so the straight runs are centred on the x axis; lx 30
                        ' and ly 40 give dy 10 and a first rise of 5.
                        m_rectangle.NewPointDelta(0, dy / 2)
                        m_rectangle.CreateCurve(-size - aX, 0, 180, 64)
                        m_rectangle.NewPointDelta(0, -dy)
                        m_rectangle.CreateCurve(size + aX, 0, 180, 64)
                    Else
                        m_rectangle.NewPoint(aX + size, 0)
                        m_rectangle.CreateCurve(0, aX + size, 360, 128)
                    End If

                End If
        End Select

        ' Reset is called after every rebuild and again after MoveTo.
        m_rectangle.Reset()

    End Sub

    ''' <summary>
    ''' For each edge flag, creates the line once, adds it only when missing from Collection so it
    ''' is never added twice, and sets it from the polygon's last point to its first; a clear flag
    ''' removes the line and sets the field to Nothing so a later build creates a new one.
    ''' </summary>
    Private Sub SetLines()

        ' left, right
        If column.IsEdgeLeft Then
            If lineLeft Is Nothing Then
                lineLeft = New vp_Line
            End If
            If Not Me.Collection.Contains(lineLeft) Then
                Add(lineLeft)
            End If
            ' In the SlabTyp.Slab rectangle this segment is (lx/2, ly/2) to (-lx/2, ly/2), the top
            ' side.
            lineLeft.SetValue(m_rectangle.Point(m_rectangle.Count - 1), m_rectangle.Point(0))
        Else
            Remove(lineLeft)
            lineLeft = Nothing
        End If

        If column.IsEdgeRight Then
            If lineRight Is Nothing Then
                lineRight = New vp_Line
            End If
            If Not Me.Collection.Contains(lineRight) Then
                Add(lineRight)
            End If
            lineRight.SetValue(m_rectangle.Point(m_rectangle.Count - 1), m_rectangle.Point(0))
        Else
            Remove(lineRight)
            lineRight = Nothing
        End If

        ' down, up
        If column.IsEdgeDown Then
            If lineBottom Is Nothing Then
                lineBottom = New vp_Line
            End If
            If Not Me.Collection.Contains(lineBottom) Then
                Add(lineBottom)
            End If
            lineBottom.SetValue(m_rectangle.Point(m_rectangle.Count - 1), m_rectangle.Point(0))
        Else
            Remove(lineBottom)
            lineBottom = Nothing
        End If
        If column.IsEdgeUp Then
            If lineUp Is Nothing Then
                lineUp = New vp_Line
            End If
            If Not Me.Collection.Contains(lineUp) Then
                Add(lineUp)
            End If
            lineUp.SetValue(m_rectangle.Point(m_rectangle.Count - 1), m_rectangle.Point(0))
        Else
            Remove(lineUp)
            lineUp = Nothing
        End If

        ' In cases 4 and 7 the edge line is taken from the second-to-last point to the last, the
        ' run of length lx + c_side + size; up wins over down when both flags are set.
        Select Case geoCase
            Case Is = 4, Is = 7 ' up
                If column.IsEdgeUp Then
                    lineUp.SetValue(m_rectangle.Point(m_rectangle.Count - 2), m_rectangle.Point(m_rectangle.Count - 1))
                ElseIf column.IsEdgeDown Then
                    lineBottom.SetValue(m_rectangle.Point(m_rectangle.Count - 2), m_rectangle.Point(m_rectangle.Count - 1))
                End If

            ' Cases 8 and 9 take every edge line out of the collection but keep the fields, so the
            ' next SetLines finds them missing and adds them again if the flags are still set.
            Case Is = 8, Is = 9
                If lineLeft IsNot Nothing Then Remove(lineLeft)
                If lineRight IsNot Nothing Then Remove(lineRight)
                If lineBottom IsNot Nothing Then Remove(lineBottom)
                If lineUp IsNot Nothing Then Remove(lineUp)
        End Select

        ' Bounds are recomputed after the edge lines change.
        SetBounds()

    End Sub

    ''' <summary>
    ''' Places four gray dotted lines, usually in pairs 2 × axisGap apart around a centre line,
    ''' reaching from the column face outward. Width orientation mostly gives vertical pairs above
    ''' and below, other orientations horizontal pairs left and right, with lengths set per case.
    ''' </summary>
    Private Sub SetAxis(ByVal geoCase As Integer, ByVal orientation As LatticeGriderOrientation)

        ' Not applies to the whole comparison because = binds tighter than Not, and Or evaluates
        ' both sides, so m_position must already be set; the lines are only removed and come back
        ' on a later call.
        If Not slab.SlabType = SlabTyp.Slab Or Me.m_position.Common.Product = EProduct.Pririra Then
            Remove(axis(0))
            Remove(axis(1))
            Remove(axis(2))
            Remove(axis(3))
            Exit Sub
        End If

        ' Same derivations as in initRectangle, recomputed here from the column and slab values.
        Dim size As Double = slab.dm.Value(measurementUnit) * hmMultiplicator

        Dim lx As Double = Column.a.Value(measurementUnit)
        Dim ly As Double = Column.b.Value(measurementUnit)
        Dim c_side As Double = Column.c.Value(measurementUnit)
        Dim c_top As Double = Column.e.Value(measurementUnit)
        Dim aX As Double = lx / 2
        Dim aY As Double = ly / 2

        ' Created once and reused; after the early exit above the objects stay outside the
        ' collection until a later call re-adds them.
        If axis(0) Is Nothing Then
            axis(0) = New vp_Line
        End If
        If axis(1) Is Nothing Then
            axis(1) = New vp_Line
        End If
        If axis(2) Is Nothing Then
            axis(2) = New vp_Line
        End If
        If axis(3) Is Nothing Then
            axis(3) = New vp_Line
        End If

        If Not Collection.Contains(axis(0)) Then Add(axis(0))
        If Not Collection.Contains(axis(1)) Then Add(axis(1))
        If Not Collection.Contains(axis(2)) Then Add(axis(2))
        If Not Collection.Contains(axis(3)) Then Add(axis(3))

        ' Style and color are set on every call.
        axis(0).LineStyle = DashStyle.Dot
        axis(1).LineStyle = DashStyle.Dot
        axis(2).LineStyle = DashStyle.Dot
        axis(3).LineStyle = DashStyle.Dot

        axis(0).LineColor = Color.Gray
        axis(1).LineColor = Color.Gray
        axis(2).LineColor = Color.Gray
        axis(3).LineColor = Color.Gray

        Select Case geoCase

            ' Example with aY 20, aX 15 and size 120: Width gives lines at x = -1 and 1 from y 140
            ' to 20 and from -20 to -140; otherwise lines at y = ±1 from x -135 to -15 and 15 to
            ' 135.
            Case 1 ' Dalle normale

                If orientation.Equals(LatticeGriderOrientation.Width) Then

                    axis(0).SetValue(-axisGap, aY + size, -axisGap, aY)
                    axis(1).SetValue(axisGap, aY + size, axisGap, aY)
                    axis(2).SetValue(-axisGap, -aY, -axisGap, -aY - size)
                    axis(3).SetValue(axisGap, -aY, axisGap, -aY - size)


                Else

                    axis(0).SetValue(-aX - size, axisGap, -aX, axisGap)
                    axis(1).SetValue(-aX - size, -axisGap, -aX, -axisGap)
                    axis(2).SetValue(aX, axisGap, aX + size, axisGap)
                    axis(3).SetValue(aX, -axisGap, aX + size, -axisGap)

                End If

            ' Central orientation gives the horizontal pairs; otherwise the side facing the free
            ' edge gets only c_top, e.g. 20 to 30, while the opposite side gets the full size.
            ' With neither up nor down set, the lines are not repositioned.
            Case 2 ' konkave bord oben

                If orientation.Equals(LatticeGriderOrientation.Central) Then

                    axis(0).SetValue(-aX - size, axisGap, -aX, axisGap)
                    axis(1).SetValue(-aX - size, -axisGap, -aX, -axisGap)
                    axis(2).SetValue(aX, axisGap, aX + size, axisGap)
                    axis(3).SetValue(aX, -axisGap, aX + size, -axisGap)

                ElseIf Column.IsEdgeUp Then

                    axis(0).SetValue(-axisGap, aY, -axisGap, aY + c_top)
                    axis(1).SetValue(+axisGap, aY, +axisGap, aY + c_top)
                    axis(2).SetValue(-axisGap, -aY, -axisGap, -aY - size)
                    axis(3).SetValue(axisGap, -aY, axisGap, -aY - size)

                ElseIf Column.IsEdgeDown Then

                    axis(0).SetValue(-axisGap, aY, -axisGap, aY + size)
                    axis(1).SetValue(+axisGap, aY, +axisGap, aY + size)
                    axis(2).SetValue(-axisGap, -aY, -axisGap, -aY - c_top)
                    axis(3).SetValue(axisGap, -aY, axisGap, -aY - c_top)

                End If

            ' Coordinates here are offset by size: for a left-edge column with Width orientation
            ' the lower pair runs from -aY to size - aY and the upper pair from size + aY to 2 ×
            ' size + aY, i.e. -20 to 100 and 140 to 260.
            Case 3 ' bord rechts / links

                If orientation.Equals(LatticeGriderOrientation.Width) Then
                    If Column.IsEdgeLeft Then

                        axis(0).SetValue(-axisGap, -aY, -axisGap, size - aY)
                        axis(1).SetValue(axisGap, -aY, axisGap, size - aY)
                        axis(2).SetValue(-axisGap, size + aY, -axisGap, 2 * size + aY)
                        axis(3).SetValue(axisGap, size + aY, axisGap, 2 * size + aY)

                    ElseIf column.IsEdgeRight Then

                        axis(0).SetValue(-axisGap, aY, -axisGap, -size + aY)
                        axis(1).SetValue(axisGap, aY, axisGap, -size + aY)
                        axis(2).SetValue(-axisGap, -size - aY, -axisGap, 2 * -size - aY)
                        axis(3).SetValue(axisGap, -size - aY, axisGap, 2 * -size - aY)

                    End If

                Else
                    If Column.IsEdgeLeft Then

                        axis(0).SetValue(aX, size + axisGap, size + aX, size + axisGap)
                        axis(1).SetValue(aX, size - axisGap, size + aX, size - axisGap)
                        axis(2).SetValue(-aX, size + axisGap, -aX - c_side, size + axisGap)
                        axis(3).SetValue(-aX, size - axisGap, -aX - c_side, size - axisGap)

                    ElseIf Column.IsEdgeRight Then

                        axis(0).SetValue(aX, -size + axisGap, aX + c_side, -size + axisGap)
                        axis(1).SetValue(aX, -size - axisGap, aX + c_side, -size - axisGap)
                        axis(2).SetValue(-aX, -size + axisGap, -size - aX, -size + axisGap)
                        axis(3).SetValue(-aX, -size - axisGap, -size - aX, -size - axisGap)

                    End If
                End If

            ' The Width branch tests down and up separately, so when both are set the up values
            ' win; the other branch handles each of the four corner combinations with its own If.
            Case 4 ' bord rechts oder unten

                If orientation.Equals(LatticeGriderOrientation.Width) Then


                    If Column.IsEdgeDown Then

                        axis(0).SetValue(-axisGap, aY, -axisGap, -size + aY)
                        axis(1).SetValue(axisGap, aY, axisGap, -size + aY)
                        axis(2).SetValue(-axisGap, -size - aY, -axisGap, -size - aY - c_top)
                        axis(3).SetValue(axisGap, -size - aY, axisGap, -size - aY - c_top)

                    End If

                    If Column.IsEdgeUp Then

                        axis(0).SetValue(-axisGap, -aY, -axisGap, size - aY)
                        axis(1).SetValue(axisGap, -aY, axisGap, size - aY)
                        axis(2).SetValue(-axisGap, size + aY, -axisGap, size + aY + c_top)
                        axis(3).SetValue(axisGap, size + aY, axisGap, size + aY + c_top)

                    End If

                Else

                    If Column.IsEdgeDown And Column.IsEdgeLeft Then

                        axis(0).SetValue(aX, -size - axisGap, size + aX, -size - axisGap)
                        axis(1).SetValue(aX, -size + axisGap, size + aX, -size + axisGap)
                        axis(2).SetValue(-aX, -size - axisGap, -aX - c_side, -size - axisGap)
                        axis(3).SetValue(-aX, -size + axisGap, -aX - c_side, -size + axisGap)

                    End If

                    If Column.IsEdgeDown And Column.IsEdgeRight Then

                        axis(0).SetValue(-aX, -size - axisGap, -size - aX, -size - axisGap)
                        axis(1).SetValue(-aX, -size + axisGap, -size - aX, -size + axisGap)
                        axis(2).SetValue(+aX, -size - axisGap, +aX + c_side, -size - axisGap)
                        axis(3).SetValue(+aX, -size + axisGap, +aX + c_side, -size + axisGap)

                    End If

                    If Column.IsEdgeUp And Column.IsEdgeLeft Then

                        axis(0).SetValue(aX, size - axisGap, size + aX, size - axisGap)
                        axis(1).SetValue(aX, size + axisGap, size + aX, size + axisGap)
                        axis(2).SetValue(-aX, size - axisGap, -aX - c_side, size - axisGap)
                        axis(3).SetValue(-aX, size + axisGap, -aX - c_side, size + axisGap)

                    End If

                    If Column.IsEdgeUp And Column.IsEdgeRight Then

                        axis(0).SetValue(-aX, size - axisGap, -size - aX, size - axisGap)
                        axis(1).SetValue(-aX, size + axisGap, -size - aX, size + axisGap)
                        axis(2).SetValue(+aX, size - axisGap, +aX + c_side, size - axisGap)
                        axis(3).SetValue(+aX, size + axisGap, +aX + c_side, size + axisGap)

                    End If

                End If



            ' This case measures from 0 rather than the column centre: with aX 15 and size 120 the
            ' Width pairs sit at x 134 and 136, from y 0 to 105 and from 135 to 240.
            Case 5  ' Kreis

                If orientation.Equals(LatticeGriderOrientation.Width) Then

                    axis(0).SetValue(size + aX - axisGap, 0, size + aX - axisGap, size - aX)
                    axis(1).SetValue(size + aX + axisGap, 0, size + aX + axisGap, size - aX)
                    axis(2).SetValue(size + aX - axisGap, size + aX, size + aX - axisGap, 2 * size)
                    axis(3).SetValue(size + aX + axisGap, size + aX, size + aX + axisGap, 2 * size)

                Else

                    ' Horizontal pairs sit at y = size ± axisGap, from aX to size on the left and
                    ' from size + lx to aX + 2 × size on the right.
                    axis(0).SetValue(aX, size + axisGap, size, size + axisGap)
                    axis(1).SetValue(aX, size - axisGap, size, size - axisGap)
                    axis(2).SetValue(size + lx, size + axisGap, aX + 2 * size, size + axisGap)
                    axis(3).SetValue(size + lx, size - axisGap, aX + 2 * size, size - axisGap)

                End If

            ' In both orientations the up/down tests run first and the left/right Ifs after them,
            ' so a left or right flag overrides the values set for up or down.
            Case 6  ' konkave Ecke

                If orientation.Equals(LatticeGriderOrientation.Width) Then

                    If Column.IsEdgeUp Then

                        axis(0).SetValue(-aX - axisGap, aX, -aX - axisGap, aX + c_top)
                        axis(1).SetValue(-aX + axisGap, aX, -aX + axisGap, aX + c_top)
                        axis(2).SetValue(-aX - axisGap, -aX, -aX - axisGap, -size)
                        axis(3).SetValue(-aX + axisGap, -aX, -aX + axisGap, -size)

                    ElseIf Column.IsEdgeDown Then

                        axis(0).SetValue(+aX - axisGap, -aX, +aX - axisGap, -aX - c_top)
                        axis(1).SetValue(+aX + axisGap, -aX, +aX + axisGap, -aX - c_top)
                        axis(2).SetValue(+aX - axisGap, aX, +aX - axisGap, size)
                        axis(3).SetValue(+aX + axisGap, aX, +aX + axisGap, size)

                    End If

                    If Column.IsEdgeLeft Then

                        ' The lower pair reaches from -lx to -size - aX, i.e. -30 to -135 in the
                        ' example.
                        axis(0).SetValue(-axisGap, -lx, -axisGap, -size - aX)
                        axis(1).SetValue(+axisGap, -lx, +axisGap, -size - aX)
                        axis(2).SetValue(-axisGap, 0, -axisGap, size - aX)
                        axis(3).SetValue(+axisGap, 0, +axisGap, size - aX)

                    End If

                    If Column.IsEdgeRight Then

                        axis(0).SetValue(-axisGap, 0, -axisGap, -size + aX)
                        axis(1).SetValue(+axisGap, 0, +axisGap, -size + aX)
                        axis(2).SetValue(-axisGap, lx, -axisGap, size + aX)
                        axis(3).SetValue(+axisGap, lx, +axisGap, size + aX)

                    End If

                Else

                    If Column.IsEdgeUp Then

                        axis(0).SetValue(-aX - size, +axisGap, -lx, +axisGap)
                        axis(1).SetValue(-aX - size, -axisGap, -lx, -axisGap)
                        axis(2).SetValue(0, +axisGap, size - aX, +axisGap)
                        axis(3).SetValue(0, -axisGap, size - aX, -axisGap)

                    End If

                    If Column.IsEdgeDown Then

                        axis(0).SetValue(-size + aX, +axisGap, 0, +axisGap)
                        axis(1).SetValue(-size + aX, -axisGap, 0, -axisGap)
                        axis(2).SetValue(lx, +axisGap, aX + size, +axisGap)
                        axis(3).SetValue(lx, -axisGap, aX + size, -axisGap)

                    End If

                    If column.IsEdgeLeft Then

                        axis(0).SetValue(aX, -aX + axisGap, size, -aX + axisGap)
                        axis(1).SetValue(aX, -aX - axisGap, size, -aX - axisGap)
                        axis(2).SetValue(-aX, -aX + axisGap, -aX - c_top, -aX + axisGap)
                        axis(3).SetValue(-aX, -aX - axisGap, -aX - c_top, -aX - axisGap)

                    End If

                    If Column.IsEdgeRight Then

                        axis(0).SetValue(-size, aX + axisGap, -aX, aX + axisGap)
                        axis(1).SetValue(-size, aX - axisGap, -aX, aX - axisGap)
                        axis(2).SetValue(aX + c_top, aX + axisGap, aX, aX + axisGap)
                        axis(3).SetValue(aX + c_top, aX - axisGap, aX, aX - axisGap)

                    End If

                End If

            ' Like case 4 but heights use aX: the down pair spans from aX to aX - size and the far
            ' pair from -size to -size - c_top.
            Case 7  ' konvexe Ecke

                If orientation.Equals(LatticeGriderOrientation.Width) Then

                    If Column.IsEdgeDown Then

                        axis(0).SetValue(-axisGap, aX, -axisGap, -size + aX)
                        axis(1).SetValue(axisGap, aX, axisGap, -size + aX)
                        axis(2).SetValue(-axisGap, -size, -axisGap, -size - c_top)
                        axis(3).SetValue(axisGap, -size, axisGap, -size - c_top)

                    End If

                    If Column.IsEdgeUp Then

                        axis(0).SetValue(-axisGap, -aX, -axisGap, size - aX)
                        axis(1).SetValue(axisGap, -aX, axisGap, size - aX)
                        axis(2).SetValue(-axisGap, size, -axisGap, size + c_top)
                        axis(3).SetValue(axisGap, size, axisGap, size + c_top)

                    End If

                Else

                    If Column.IsEdgeDown And Column.IsEdgeLeft Then

                        axis(0).SetValue(aX, aX - size - axisGap, size, aX - size - axisGap)
                        axis(1).SetValue(aX, aX - size + axisGap, size, aX - size + axisGap)
                        axis(2).SetValue(-aX, aX - size - axisGap, -aX - c_side, aX - size - axisGap)
                        axis(3).SetValue(-aX, aX - size + axisGap, -aX - c_side, aX - size + axisGap)

                    End If

                    If Column.IsEdgeDown And Column.IsEdgeRight Then

                        axis(0).SetValue(-aX, aX - size - axisGap, -size, aX - size - axisGap)
                        axis(1).SetValue(-aX, aX - size + axisGap, -size, aX - size + axisGap)
                        axis(2).SetValue(aX, aX - size - axisGap, aX + c_side, aX - size - axisGap)
                        axis(3).SetValue(aX, aX - size + axisGap, aX + c_side, aX - size + axisGap)

                    End If

                    If Column.IsEdgeUp And Column.IsEdgeLeft Then

                        axis(0).SetValue(aX, size - aX - axisGap, size, size - aX - axisGap)
                        axis(1).SetValue(aX, size - aX + axisGap, size, size - aX + axisGap)
                        axis(2).SetValue(-aX, size - aX - axisGap, -aX - c_side, size - aX - axisGap)
                        axis(3).SetValue(-aX, size - aX + axisGap, -aX - c_side, size - aX + axisGap)

                    End If

                    If Column.IsEdgeUp And Column.IsEdgeRight Then

                        axis(0).SetValue(-aX, size - aX - axisGap, -size, size - aX - axisGap)
                        axis(1).SetValue(-aX, size - aX + axisGap, -size, size - aX + axisGap)
                        axis(2).SetValue(aX, size - aX - axisGap, aX + c_side, size - aX - axisGap)
                        axis(3).SetValue(aX, size - aX + axisGap, aX + c_side, size - aX + axisGap)

                    End If

                End If

            ' Only axis(0) and axis(1) are used; the other two leave the collection and return on
            ' the next call that reaches the add step.
            Case 8  ' konvexe Ecke

                Remove(axis(2))
                Remove(axis(3))

                If orientation.Equals(LatticeGriderOrientation.Width) Then

                    If Column.IsEdgeDown Then

                        axis(0).SetValue(-axisGap, aX, -axisGap, -size + aX)
                        axis(1).SetValue(axisGap, aX, axisGap, -size + aX)

                    End If

                    If Column.IsEdgeUp Then

                        axis(0).SetValue(-axisGap, -aX, -axisGap, size - aX)
                        axis(1).SetValue(axisGap, -aX, axisGap, size - aX)

                    End If

                Else

                    If Column.IsEdgeDown And Column.IsEdgeLeft Then

                        axis(0).SetValue(aX, -size - axisGap, size + aX, -size - axisGap)
                        axis(1).SetValue(aX, -size + axisGap, size + aX, -size + axisGap)

                    End If

                    If Column.IsEdgeDown And Column.IsEdgeRight Then

                        axis(0).SetValue(-aX, -size - axisGap, -size - aX, -size - axisGap)
                        axis(1).SetValue(-aX, -size + axisGap, -size - aX, -size + axisGap)

                    End If

                    If Column.IsEdgeUp And Column.IsEdgeLeft Then

                        axis(0).SetValue(aX, size - axisGap, size + aX, size - axisGap)
                        axis(1).SetValue(aX, size + axisGap, size + aX, size + axisGap)

                    End If

                    If Column.IsEdgeUp And Column.IsEdgeRight Then

                        axis(0).SetValue(-aX, size - axisGap, -size - aX, size - axisGap)
                        axis(1).SetValue(-aX, size + axisGap, -size - aX, size + axisGap)

                    End If

                End If

            ' A line removed in this case stays out of the collection for this build even if its
            ' coordinates are set later in the same case.
            Case 9  ' konkave Ecken

                If orientation.Equals(LatticeGriderOrientation.Width) Then

                    If Column.IsEdgeUp Then

                        Remove(axis(0))
                        Remove(axis(1))

                        axis(2).SetValue(-axisGap, -aY, -axisGap, -size - aY)
                        axis(3).SetValue(axisGap, -aY, axisGap, -size - aY)

                    ElseIf Column.IsEdgeDown Then

                        Remove(axis(0))
                        Remove(axis(1))

                        axis(2).SetValue(-axisGap, aY, -axisGap, size + aY)
                        axis(3).SetValue(axisGap, aY, axisGap, size + aY)

                    End If

                    ' When left or right is set, all four are repositioned as vertical pairs on
                    ' both sides, after any up/down handling above.
                    If Column.IsEdgeLeft Or Column.IsEdgeRight Then

                        axis(0).SetValue(-axisGap, -aX, -axisGap, -size - aX)
                        axis(1).SetValue(axisGap, -aX, axisGap, -size - aX)
                        axis(2).SetValue(-axisGap, aX, -axisGap, size + aX)
                        axis(3).SetValue(axisGap, aX, axisGap, size + aX)

                    End If

                Else

                    If Column.IsEdgeUp Or Column.IsEdgeDown Then

                        axis(0).SetValue(-aX - size, +axisGap, -aX, +axisGap)
                        axis(1).SetValue(-aX - size, -axisGap, -aX, -axisGap)
                        axis(2).SetValue(aX, +axisGap, size + aX, +axisGap)
                        axis(3).SetValue(aX, -axisGap, size + aX, -axisGap)

                    End If

                    ' Left and right keep only one horizontal pair, measured from aY, and drop
                    ' axis(2) and axis(3).
                    If Column.IsEdgeLeft Then

                        axis(0).SetValue(aY, +axisGap, size + aY, +axisGap)
                        axis(1).SetValue(aY, -axisGap, size + aY, -axisGap)

                        Remove(axis(2))
                        Remove(axis(3))

                    End If

                    If Column.IsEdgeRight Then

                        axis(0).SetValue(-size - aY, +axisGap, -aY, +axisGap)
                        axis(1).SetValue(-size - aY, -axisGap, -aY, -axisGap)

                        Remove(axis(2))
                        Remove(axis(3))

                    End If

                End If

            ' Unequal sides use the case 1 layout; equal sides use the case 5 layout measured from
            ' 0.
            Case 10

                If Not lx = ly Then

                    If orientation.Equals(LatticeGriderOrientation.Width) Then

                        axis(0).SetValue(-axisGap, aY + size, -axisGap, aY)
                        axis(1).SetValue(axisGap, aY + size, axisGap, aY)
                        axis(2).SetValue(-axisGap, -aY, -axisGap, -aY - size)
                        axis(3).SetValue(axisGap, -aY, axisGap, -aY - size)

                    Else

                        axis(0).SetValue(-aX - size, axisGap, -aX, axisGap)
                        axis(1).SetValue(-aX - size, -axisGap, -aX, -axisGap)
                        axis(2).SetValue(aX, axisGap, aX + size, axisGap)
                        axis(3).SetValue(aX, -axisGap, aX + size, -axisGap)

                    End If

                ElseIf orientation.Equals(LatticeGriderOrientation.Width) Then

                    axis(0).SetValue(size + aX - axisGap, 0, size + aX - axisGap, size - aX)
                    axis(1).SetValue(size + aX + axisGap, 0, size + aX + axisGap, size - aX)
                    axis(2).SetValue(size + aX - axisGap, size + aX, size + aX - axisGap, 2 * size)
                    axis(3).SetValue(size + aX + axisGap, size + aX, size + aX + axisGap, 2 * size)

                Else

                    axis(0).SetValue(aX, size + axisGap, size, size + axisGap)
                    axis(1).SetValue(aX, size - axisGap, size, size - axisGap)
                    axis(2).SetValue(size + lx, size + axisGap, aX + 2 * size, size + axisGap)
                    axis(3).SetValue(size + lx, size - axisGap, aX + 2 * size, size - axisGap)

                End If

        End Select

        ' Bounds are refreshed after the axes move.
        SetBounds()

    End Sub

    ''' <summary>
    ''' Positions four filled strips of width 2 × jointWidth_2, offset from the centre by u
    ''' horizontally and v vertically according to the joint alignments. In most cases strips 0 and
    ''' 1 lie left and right, 2 and 3 below and above, and the round layouts cut strip ends back to
    ''' the curve.
    ''' </summary>
    Private Sub SetPririraJoint(ByVal geoCase As Integer)

        ' Mirrors the guard in SetAxis with ProFi in place of Pririra; the same Not and Or
        ' evaluation rules apply.
        If Not slab.SlabType = SlabTyp.Slab Or Me.m_position.Common.Product = EProduct.ProFi Then

            Remove(joint(0))
            Remove(joint(1))
            Remove(joint(2))
            Remove(joint(3))

            Exit Sub

        End If

        Dim size As Double = slab.dm.Value(measurementUnit) * hmMultiplicator

        Dim lx As Double = Column.a.Value(measurementUnit)
        Dim ly As Double = Column.b.Value(measurementUnit)
        Dim c_side As Double = Column.c.Value(measurementUnit)
        Dim c_top As Double = Column.e.Value(measurementUnit)
        Dim aX As Double = lx / 2
        Dim aY As Double = ly / 2
        Dim u As Double = 0.0
        Dim v As Double = 0.0

        ' Dalle rectangulairs
        Select Case geoCase
            ' Cases 5 to 8 treat the column as square, using lx in both directions.
            Case Is = 5, Is = 6, Is = 7, Is = 8
                ly = lx
                aY = aX
        End Select

        ' Example: a 4 cm joint width gives jointWidth_2 = 2.
        jointWidth_2 = Me.m_position.Pririra.JointWidth.Value(Linear.cm) / 2

        ' horizontal
        Select Case Me.m_position.Pririra.JointHorizontalAlignment
            Case EJointHorizontalAlignment.Left
                u = -aX + jointWidth_2
            Case EJointHorizontalAlignment.Right
                u = aX - jointWidth_2
        End Select

        ' vertical
        Select Case Me.m_position.Pririra.JointVerticalAlignment
            Case EJointVerticalAlignment.Bottom
                v = aY - jointWidth_2
            Case EJointVerticalAlignment.Top
                v = -aY + jointWidth_2
        End Select

        ' Created once and reused; removal in the guard or in cases 8 and 9 only takes them out of
        ' the collection.
        If joint(0) Is Nothing Then
            joint(0) = New vp_Rectangle
        End If
        If joint(1) Is Nothing Then
            joint(1) = New vp_Rectangle
        End If
        If joint(2) Is Nothing Then
            joint(2) = New vp_Rectangle
        End If
        If joint(3) Is Nothing Then
            joint(3) = New vp_Rectangle
        End If

        If Not Collection.Contains(Me.joint(0)) Then Add(Me.joint(0))
        If Not Collection.Contains(Me.joint(1)) Then Add(Me.joint(1))
        If Not Collection.Contains(Me.joint(2)) Then Add(Me.joint(2))
        If Not Collection.Contains(Me.joint(3)) Then Add(Me.joint(3))

        joint(0).LineStyle = DashStyle.Dot
        joint(1).LineStyle = DashStyle.Dot
        joint(2).LineStyle = DashStyle.Dot
        joint(3).LineStyle = DashStyle.Dot

        joint(0).LineColor = Color.Gray
        joint(1).LineColor = Color.Gray
        joint(2).LineColor = Color.Gray
        joint(3).LineColor = Color.Gray

        joint(0).FillColor = Color.LightGray
        joint(1).FillColor = Color.LightGray
        joint(2).FillColor = Color.LightGray
        joint(3).FillColor = Color.LightGray

        Select Case geoCase

            ' Example with aX 15, aY 20, size 120, v 0 and jointWidth_2 2: strip 0 spans x -135 to
            ' -15 and y -2 to 2; strip 2 spans x u ± 2 and y -20 to -140.
            Case 1 ' MT dalle normale, projefilig

                joint(0).SetValue(-aX - size, v - jointWidth_2, -aX, v + jointWidth_2)
                joint(1).SetValue(aX, v - jointWidth_2, aX + size, v + jointWidth_2)
                joint(2).SetValue(u - jointWidth_2, -aY, u + jointWidth_2, -aY - size)
                joint(3).SetValue(u - jointWidth_2, aY + size, u + jointWidth_2, aY)

            ' Horizontal strips as in case 1; the vertical strip towards the free edge is only
            ' c_top long. With neither up nor down set, strips 2 and 3 are not repositioned.
            Case 2

                joint(0).SetValue(-aX - size, v - jointWidth_2, -aX, v + jointWidth_2)
                joint(1).SetValue(aX, v - jointWidth_2, aX + size, v + jointWidth_2)

                If Column.IsEdgeUp Then

                    joint(2).SetValue(u - jointWidth_2, -aY, u + jointWidth_2, -aY - size)
                    joint(3).SetValue(u - jointWidth_2, aY + c_top, u + jointWidth_2, aY)

                ElseIf Column.IsEdgeDown Then

                    joint(2).SetValue(u - jointWidth_2, -aY, u + jointWidth_2, -aY - c_top)
                    joint(3).SetValue(u - jointWidth_2, aY + size, u + jointWidth_2, aY)

                End If

            ' Heights are offset by size as in SetAxis case 3, and the strip on the column's free
            ' side is c_side long.
            Case 3 ' bord rechts oder links, filig

                If Column.IsEdgeLeft Then

                    joint(0).SetValue(aX, v + size - jointWidth_2, size + aX, v + size + jointWidth_2)
                    joint(1).SetValue(-aX, v + size - jointWidth_2, -aX - c_side, v + size + jointWidth_2)
                    joint(2).SetValue(u - jointWidth_2, -aY, u + jointWidth_2, size - aY)
                    joint(3).SetValue(u - jointWidth_2, size + aY, u + jointWidth_2, 2 * size + aY)

                ElseIf Column.IsEdgeRight Then

                    joint(0).SetValue(aX, v - size - jointWidth_2, aX + c_side, v - size + jointWidth_2)
                    joint(1).SetValue(-aX, v - size - jointWidth_2, -size - aX, v - size + jointWidth_2)
                    joint(2).SetValue(u - jointWidth_2, aY, u + jointWidth_2, -size + aY)
                    joint(3).SetValue(u - jointWidth_2, -size - aY, u + jointWidth_2, 2 * -size - aY)

                End If

            ' Four corner combinations place strips 0 and 1; the up and down tests afterwards
            ' place strips 2 and 3, with up winning when both are set.
            Case 4 ' Bord rechts oder links oder unten oder oben, konvexe Ecken, filig

                If Column.IsEdgeDown And Column.IsEdgeLeft Then

                    joint(0).SetValue(aX, v - size - jointWidth_2, size + aX, v - size + jointWidth_2)
                    joint(1).SetValue(-aX, v - size - jointWidth_2, -aX - c_side, v - size + jointWidth_2)

                End If
                If Column.IsEdgeDown And Column.IsEdgeRight Then

                    joint(0).SetValue(-aX, v - size - jointWidth_2, -size - aX, v - size + jointWidth_2)
                    joint(1).SetValue(aX, v - size - jointWidth_2, aX + c_side, v - size + jointWidth_2)

                End If
                If Column.IsEdgeUp And Column.IsEdgeLeft Then

                    joint(0).SetValue(aX, v + size - jointWidth_2, size + aX, v + size + jointWidth_2)
                    joint(1).SetValue(-aX, v + size - jointWidth_2, -aX - c_side, v + size + jointWidth_2)

                End If

                If Column.IsEdgeUp And Column.IsEdgeRight Then

                    joint(0).SetValue(-aX, v + size - jointWidth_2, -size - aX, v + size + jointWidth_2)
                    joint(1).SetValue(aX, v + size - jointWidth_2, aX + c_side, v + size + jointWidth_2)

                End If

                If Column.IsEdgeDown Then

                    joint(2).SetValue(u - jointWidth_2, aY, u + jointWidth_2, -size + aY)
                    joint(3).SetValue(u - jointWidth_2, -size - aY, u + jointWidth_2, -size - aY - c_top)

                End If

                If Column.IsEdgeUp Then

                    joint(2).SetValue(u - jointWidth_2, -aY, u + jointWidth_2, size - aY)
                    joint(3).SetValue(u - jointWidth_2, size + aY, u + jointWidth_2, size + aY + c_top)

                End If

            ' When the alignment is non-zero (the enum is tested as a Boolean), strip ends are cut
            ' back to a circle of radius R = aX + size: j = Asin((aX - jointWidth_2) / R) and p =
            ' R × (1 - Cos j). Example aX 15, size 120, jointWidth_2 2: j ≈ 0.0964 rad, p ≈ 0.63.
            ' A zero alignment keeps f and p at 0.
            Case 5 ' Dalle Kreis

                Dim f_fu_y As Double = 0.0
                Dim j_fu_y As Double = 0.0
                Dim p_fu_y As Double = 0.0

                If Me.m_position.Pririra.JointVerticalAlignment Then

                    f_fu_y = aX
                    j_fu_y = System.Math.Asin((aX - jointWidth_2) / (aX + size))
                    p_fu_y = (aX + size) * (1 - System.Math.Cos(j_fu_y))

                End If

                ' Strips are measured from 0 like the case 5 axes: strip 0 runs from p to size +
                ' f, strip 1 from size + lx - f to 2 × size + lx - p, both centred at height v +
                ' size + aX.
                joint(0).SetValue(p_fu_y, v + size + aX - jointWidth_2, size + f_fu_y, v + size + aX + jointWidth_2)
                joint(1).SetValue(size + lx - f_fu_y, v + size + aX - jointWidth_2, 2 * size + lx - p_fu_y, v + size + aX + jointWidth_2)

                Dim f_fu_x As Double = 0.0
                ' j_fu_y is reused for the horizontal alignment; f_fu_x and p_fu_x do the same job
                ' for strips 2 and 3.
                j_fu_y = 0.0
                Dim p_fu_x As Double = 0.0

                If Me.m_position.Pririra.JointHorizontalAlignment Then

                    f_fu_x = aX
                    j_fu_y = System.Math.Asin((aX - jointWidth_2) / (aX + size))
                    p_fu_x = (aX + size) * (1 - System.Math.Cos(j_fu_y))

                End If

                joint(2).SetValue(u + size + aX - jointWidth_2, p_fu_x, u + size + aX + jointWidth_2, size + f_fu_x)
                joint(3).SetValue(u + size + aX - jointWidth_2, size + lx - f_fu_x, u + size + aX + jointWidth_2, 2 * size + lx - p_fu_x)

            ' f is applied whenever the vertical alignment is non-zero, but the cut-back p only
            ' when it faces the column's free edge: Bottom with a lower-edge column or Top with an
            ' upper-edge column.
            Case 6 ' konkave Ecke

                Dim f_fu_y As Double = 0.0
                Dim j_fu_y As Double = 0.0
                Dim p_fu_y As Double = 0.0

                If Me.m_position.Pririra.JointVerticalAlignment Then

                    f_fu_y = aX
                    j_fu_y = System.Math.Asin((aX - jointWidth_2) / (aX + size))

                    If (Me.m_position.Pririra.JointVerticalAlignment = EJointVerticalAlignment.Bottom And Column.IsEdgeDown) Or
                       (Me.m_position.Pririra.JointVerticalAlignment = EJointVerticalAlignment.Top And Column.IsEdgeUp) Then

                        p_fu_y = (aX + size) * (1 - System.Math.Cos(j_fu_y))

                    End If

                End If
                ' Up and down give the same horizontal strips here; only the vertical strips below
                ' differ.
                If Column.IsEdgeUp Then

                    joint(0).SetValue(-aX - size + p_fu_y, v - jointWidth_2, -aX + f_fu_y, v + jointWidth_2)
                    joint(1).SetValue(+aX - f_fu_y, v - jointWidth_2, size + aX - p_fu_y, v + jointWidth_2)

                End If

                If Column.IsEdgeDown Then

                    joint(0).SetValue(-size - aX + p_fu_y, v - jointWidth_2, -aX + f_fu_y, v + jointWidth_2)
                    joint(1).SetValue(+aX - f_fu_y, v - jointWidth_2, size + aX - p_fu_y, v + jointWidth_2)

                End If

                Dim f_fu_x As Double = 0.0
                j_fu_y = 0.0
                Dim p_fu_x As Double = 0.0

                If Me.m_position.Pririra.JointHorizontalAlignment Then

                    f_fu_x = aX
                    j_fu_y = System.Math.Asin((aX - jointWidth_2) / (aX + size))
                    p_fu_x = (aX + size) * (1 - System.Math.Cos(j_fu_y))

                End If

                ' The vertical strip towards the free edge ends c_top past the column; the other
                ' is size long and trimmed by p_fu_x.
                If Column.IsEdgeUp Then

                    joint(2).SetValue(u - jointWidth_2, aX - f_fu_x, u + jointWidth_2, aX + c_top)
                    joint(3).SetValue(u - jointWidth_2, -aX + f_fu_x, u + jointWidth_2, -aX - size + p_fu_x)

                ElseIf Column.IsEdgeDown Then

                    joint(2).SetValue(u - jointWidth_2, -aX + f_fu_x, u + jointWidth_2, -aX - c_top)
                    joint(3).SetValue(u - jointWidth_2, aX - f_fu_x, u + jointWidth_2, aX + size - p_fu_x)

                End If

            ' Same trimming rule as case 6 for the horizontal strips; for the vertical strips p
            ' applies when Right meets a left-edge column or Left meets a right-edge column.
            Case 7 ' konvexe Ecke

                Dim f_fu_y As Double = 0.0
                Dim j_fu_y As Double = 0.0
                Dim p_fu_y As Double = 0.0

                If Me.m_position.Pririra.JointVerticalAlignment Then

                    f_fu_y = aX
                    j_fu_y = System.Math.Asin((aX - jointWidth_2) / (aX + size))

                    If (Me.m_position.Pririra.JointVerticalAlignment = EJointVerticalAlignment.Bottom And Column.IsEdgeDown) Or
                       (Me.m_position.Pririra.JointVerticalAlignment = EJointVerticalAlignment.Top And Column.IsEdgeUp) Then

                        p_fu_y = (aX + size) * (1 - System.Math.Cos(j_fu_y))

                    End If

                End If
                ' Each corner combination sets strips 0 and 1; the one on the free side ends
                ' c_side past the column and starts f_fu_y in from -aX or aX.
                If Column.IsEdgeDown And Column.IsEdgeLeft Then

                    joint(0).SetValue(aX - f_fu_y, v - size - jointWidth_2, size + aX - p_fu_y, v - size + jointWidth_2)
                    joint(1).SetValue(-aX + f_fu_y, v - size - jointWidth_2, -aX - c_side, v - size + jointWidth_2)

                End If

                If Column.IsEdgeDown And Column.IsEdgeRight Then

                    joint(0).SetValue(-aX + f_fu_y, v - size - jointWidth_2, -size - aX + p_fu_y, v - size + jointWidth_2)
                    joint(1).SetValue(aX - f_fu_y, v - size - jointWidth_2, aX + c_side, v - size + jointWidth_2)

                End If

                If Column.IsEdgeUp And Column.IsEdgeLeft Then

                    joint(0).SetValue(aX - f_fu_y, v + size - jointWidth_2, size + aX - p_fu_y, v + size + jointWidth_2)
                    joint(1).SetValue(-aX + f_fu_y, v + size - jointWidth_2, -aX - c_side, v + size + jointWidth_2)

                End If

                If Column.IsEdgeUp And Column.IsEdgeRight Then

                    joint(0).SetValue(-aX + f_fu_y, v + size - jointWidth_2, -size - aX + p_fu_y, v + size + jointWidth_2)
                    joint(1).SetValue(aX - f_fu_y, v + size - jointWidth_2, aX + c_side, v + size + jointWidth_2)

                End If

                Dim f_fu_x As Double = 0.0
                j_fu_y = 0.0
                Dim p_fu_x As Double = 0.0

                If Me.m_position.Pririra.JointHorizontalAlignment Then

                    f_fu_x = aX
                    j_fu_y = System.Math.Asin((aX - jointWidth_2) / (aX + size))

                    If (Me.m_position.Pririra.JointHorizontalAlignment = EJointHorizontalAlignment.Right And Column.IsEdgeLeft) Or
                       (Me.m_position.Pririra.JointHorizontalAlignment = EJointHorizontalAlignment.Left And Column.IsEdgeRight) Then

                        p_fu_x = (aX + size) * (1 - System.Math.Cos(j_fu_y))

                    End If

                End If

                If Column.IsEdgeDown Then

                    joint(2).SetValue(u - jointWidth_2, aX - p_fu_x, u + jointWidth_2, -size + aX - f_fu_x)
                    joint(3).SetValue(u - jointWidth_2, -aX - size + f_fu_x, u + jointWidth_2, -aX - size - c_top)

                End If

                If Column.IsEdgeUp Then

                    joint(2).SetValue(u - jointWidth_2, -aX + p_fu_x, u + jointWidth_2, size - aX + f_fu_x)
                    joint(3).SetValue(u - jointWidth_2, size + aX - f_fu_x, u + jointWidth_2, size + aX + c_top)

                End If

            ' Only strips 0 and 2 are used; 1 and 3 are taken out of the collection for this
            ' build.
            Case 8 ' konvexe Ecke

                Remove(joint(1))
                Remove(joint(3))

                If Column.IsEdgeDown And Column.IsEdgeLeft Then

                    joint(0).SetValue(aX, v - size - jointWidth_2, size + aX, v - size + jointWidth_2)

                End If

                If Column.IsEdgeDown And Column.IsEdgeRight Then

                    joint(0).SetValue(-aX, v - size - jointWidth_2, -size - aX, v - size + jointWidth_2)

                End If

                If Column.IsEdgeUp And Column.IsEdgeLeft Then

                    joint(0).SetValue(aX, v + size - jointWidth_2, size + aX, v + size + jointWidth_2)

                End If

                If Column.IsEdgeUp And Column.IsEdgeRight Then

                    joint(0).SetValue(-aX, v + size - jointWidth_2, -size - aX, v + size + jointWidth_2)

                End If

                If Column.IsEdgeDown Then

                    joint(2).SetValue(u - jointWidth_2, aX, u + jointWidth_2, -size + aX)

                End If

                If Column.IsEdgeUp Then

                    joint(2).SetValue(u - jointWidth_2, -aX, u + jointWidth_2, size - aX)

                End If

            ' Horizontal strips are set only for up or down; either of those drops strip 3 and
            ' places strip 2 on the side away from the edge. With only left or right set, no strip
            ' is repositioned.
            Case 9 ' konkave Ecken

                If Column.IsEdgeUp Or Column.IsEdgeDown Then

                    joint(0).SetValue(-aX - size, v - jointWidth_2, -aX, v + jointWidth_2)
                    joint(1).SetValue(aX, v - jointWidth_2, size + aX, v + jointWidth_2)

                End If

                If Column.IsEdgeUp Then

                    Remove(joint(3))
                    joint(2).SetValue(u - jointWidth_2, -aY, u + jointWidth_2, -size - aY)

                ElseIf Column.IsEdgeDown Then

                    Remove(joint(3))
                    joint(2).SetValue(u - jointWidth_2, aY, u + jointWidth_2, size + aY)

                End If

            ' Three layouts follow the sides: lx greater than ly trims with radius aY + size, lx
            ' smaller trims with aX + size, and equal sides use the case 5 layout. The helpers
            ' start at 0, so a zero alignment leaves strip ends untrimmed.
            Case 10 ' Dalle normale ohne pririra

                Dim s_f, s_fu_x, s_fu_y As Double
                s_f = 0.0 : s_fu_x = 0.0 : s_fu_y = 0.0

                If Not lx = ly Then

                    If lx > ly Then

                        Dim s_fu_y_1 As Double = 0.0
                        s_fu_y = 0.0
                        Dim s_p_fu_y_1 As Double = 0.0

                        If Me.m_position.Pririra.JointVerticalAlignment Then

                            s_fu_y_1 = aY
                            ' Example aY 20, size 120, jointWidth_2 2: ratio 18/140, angle ≈ 0.129
                            ' rad, cut-back ≈ 140 × 0.0083 ≈ 1.16.
                            s_fu_y = System.Math.Asin((aY - jointWidth_2) / (aY + size))
                            s_p_fu_y_1 = (aY + size) * (1 - System.Math.Cos(s_fu_y))

                        End If

                        joint(0).SetValue(-aX - size + s_p_fu_y_1, v - jointWidth_2, -aX + s_fu_y_1, v + jointWidth_2)
                        joint(1).SetValue(+aX - s_fu_y_1, v - jointWidth_2, aX + size - s_p_fu_y_1, v + jointWidth_2)


                    Else

                        Dim s_f_X As Double = 0.0
                        s_fu_y = 0.0
                        Dim s_p_fu_y_2 As Double = 0.0

                        If Me.m_position.Pririra.JointVerticalAlignment Then

                            s_f_X = aX
                            s_fu_y = System.Math.Asin((aX - jointWidth_2) / (aX + size))
                            s_p_fu_y_2 = (aX + size) * (1 - System.Math.Cos(s_fu_y))

                        End If

                        joint(0).SetValue(-aX - size + s_p_fu_y_2, v - jointWidth_2, -aX + s_f_X, v + jointWidth_2)
                        joint(1).SetValue(+aX - s_f_X, v - jointWidth_2, aX + size - s_p_fu_y_2, v + jointWidth_2)

                    End If

                    If lx > ly Then

                        If Me.m_position.Pririra.JointHorizontalAlignment Then

                            s_f = aY
                            s_fu_y = System.Math.Asin((aY - jointWidth_2) / (aY + size))
                            s_fu_x = (aY + size) * (1 - System.Math.Cos(s_fu_y))

                        End If

                        ' Strip 2 runs from aY + size - s_fu_x to aY - s_f and strip 3 from -aY +
                        ' s_f to -aY - size + s_fu_x.
                        joint(2).SetValue(u - jointWidth_2, +aY + size - s_fu_x, u + jointWidth_2, +aY - s_f)
                        joint(3).SetValue(u - jointWidth_2, -aY + s_f, u + jointWidth_2, -aY - size + s_fu_x)

                    Else

                        If Me.m_position.Pririra.JointHorizontalAlignment Then

                            s_f = aX
                            s_fu_y = System.Math.Asin((aX - jointWidth_2) / (aX + size))
                            s_fu_x = (aX + size) * (1 - System.Math.Cos(s_fu_y))

                        End If

                        joint(2).SetValue(u - jointWidth_2, +aY + size - s_fu_x, u + jointWidth_2, +aY - s_f)
                        joint(3).SetValue(u - jointWidth_2, -aY + s_f, u + jointWidth_2, -aY - size + s_fu_x)

                    End If

                Else

                    ' Equal sides reuse the case 5 formulas and its layout measured from 0.
                    Dim s_f_c As Double = 0.0
                    s_fu_y = 0.0
                    Dim s_p_fu_c As Double = 0.0

                    If Me.m_position.Pririra.JointVerticalAlignment Then

                        s_f_c = aX
                        s_fu_y = System.Math.Asin((aX - jointWidth_2) / (aX + size))
                        s_p_fu_c = (aX + size) * (1 - System.Math.Cos(s_fu_y))

                    End If

                    joint(0).SetValue(s_p_fu_c, v + size + aX - jointWidth_2, size + s_f_c, v + size + aX + jointWidth_2)
                    joint(1).SetValue(size + lx - s_f_c, v + size + aX - jointWidth_2, 2 * size + lx - s_p_fu_c, v + size + aX + jointWidth_2)

                    If Me.m_position.Pririra.JointHorizontalAlignment Then

                        s_f = aX
                        s_fu_y = System.Math.Asin((aX - jointWidth_2) / (aX + size))
                        s_fu_x = (aX + size) * (1 - System.Math.Cos(s_fu_y))

                    End If

                    joint(2).SetValue(u + size + aX - jointWidth_2, s_fu_x, u + size + aX + jointWidth_2, size + s_f)
                    joint(3).SetValue(u + size + aX - jointWidth_2, size + lx - s_f, u + size + aX + jointWidth_2, 2 * size + lx - s_fu_x)

                End If

        End Select

        ' Strips 0 and 1 show when the FDB direction is horizontal with a parallel joint or
        ' vertical with a perpendicular joint; strips 2 and 3 show in the swapped pairing. Both
        ' groups show when parallel and perpendicular are both set, neither when both are clear;
        ' visibility is set even for strips removed above.
        Me.joint(0).Visible = (Me.m_position.Pririra.DirectionOfFDB = ELatticeGirderDirection.Horizontal And Me.m_position.Pririra.JointParallelToFDB) _
                              Or (Me.m_position.Pririra.DirectionOfFDB = ELatticeGirderDirection.Vertical And Me.m_position.Pririra.JointPerpendicularToFDB)
        Me.joint(1).Visible = Me.joint(0).Visible
        Me.joint(2).Visible = (Me.m_position.Pririra.DirectionOfFDB = ELatticeGirderDirection.Vertical And Me.m_position.Pririra.JointParallelToFDB) _
                              Or (Me.m_position.Pririra.DirectionOfFDB = ELatticeGirderDirection.Horizontal And Me.m_position.Pririra.JointPerpendicularToFDB)
        Me.joint(3).Visible = Me.joint(2).Visible
        ' Bounds are recomputed after the strips move.
        SetBounds()

    End Sub

    ''' <summary>
    ''' Walks the current collection: dimension lines get the controller's DimensionLineColor and
    ''' the outline gets SlabColor for fill and line, each with a one-way binding added to
    ''' m_bindings. Other items, such as edge lines, axes and joints, keep the colors set by their
    ''' builders.
    ''' </summary>
    Protected Overrides Sub setColorsAndBindings(ByVal colorController As ColorProxyController)

        ' Stops with an exception on a null controller before any color or binding is set.
        colorController.ThrowIfNull("colorController")

        For i = 0 To Me.Collection.Count - 1

            Dim actItem As vp_ViewBase = Me.Collection(i)

            ' IsAssignableFrom also matches subclasses of vp_Dimensional_Line.
            If GetType(vp_Dimensional_Line).IsAssignableFrom((actItem.GetType)) Then

                ' ----- set dimension lines color to ColorProxyController.DimensionLineColor -----
                With CType(actItem, vp_Dimensional_Line)
                    .LineColor = colorController.DimensionLineColor
                    ' The binding keeps the line color following the controller value after this
                    ' call.
                    Me.m_bindings.Add(LambdaBinding.BindOneWay(Function() colorController.DimensionLineColor, Function() .LineColor))
                End With

            Else

                ' ----- set color of pririra to ColorProxyController.SlabColor -----


                If actItem Is Me.m_rectangle Then
                    ' Only the exact polygon instance held in m_rectangle gets the slab color, on
                    ' both fill and line, replacing the transparent or black line set in
                    ' initRectangle.
                    Me.m_rectangle.FillColor = colorController.SlabColor
                    Me.m_rectangle.LineColor = colorController.SlabColor
                    Me.m_bindings.Add(LambdaBinding.BindOneWay(Function() colorController.SlabColor, Function() Me.m_rectangle.FillColor))
                    Me.m_bindings.Add(LambdaBinding.BindOneWay(Function() colorController.SlabColor, Function() Me.m_rectangle.LineColor))
                End If

            End If

        Next

    End Sub

    ''' <summary>
    ''' The base moves the items; the outline is then Reset, as after each rebuild.
    ''' </summary>
    Public Overrides Sub MoveTo(ByVal x As Double, ByVal y As Double)
        MyBase.MoveTo(x, y)
        m_rectangle.Reset()
    End Sub

#End Region

#Region "Properties"

    ''' <summary>
    ''' Returns Nothing after Clear and before Init.
    ''' </summary>
    Public ReadOnly Property Rectangle As vp_Polygon
        Get
            Return m_rectangle
        End Get
    End Property

#End Region

#Region "Constants"

    ' multiplicator for pririra thickness
    Public Shared ReadOnly hmMultiplicator As Integer = 6

    ''' <summary>
    ''' Shared by all builders, so every length read from the slab and column is in cm.
    ''' </summary>
    Public Shared ReadOnly measurementUnit As MeasurementUnit(Of Linear) = Linear.cm

    ''' <summary>
    ''' Each axis pair is drawn at ±1, so its two lines are 2 cm apart.
    ''' </summary>
    Public Shared ReadOnly axisGap As Integer = 1

#End Region

End Class
