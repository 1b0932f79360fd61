' Draws a column's cross-section in plan as one filled shape centred on the origin, with every
' column dimension read in centimetres. Init takes the column and case number from an HDBPosition
' and calls InitGraphic. InitGraphic picks a rectangle, circle or polygon by case and stores it in
' _Graphic. It also binds the shape's fill to the ColumnColor of a ColorProxyController when one
' is available. Modify later calls SetGraphic, which reshapes the stored shape from the current
' column values by its type and the stored caseId, so Init must run first; both paths end with
' SetBounds.
Imports FentaVan.ViewGraphic
Imports FentaVan.Extensions
Imports ProFi.Contracts
Imports ProFi.Project
Imports SellaVia
Imports Hardcodet.Util.Dependencies
Imports SellaVia.Measurement

Public Class SupportPlan
    Inherits AGraphicItem

    ''' <summary>
    ''' The single shape built by InitGraphic; SetGraphic branches on its runtime type to update it.
    ''' </summary>
    Dim _Graphic As vp_ViewBase
    Dim slab As Slab
    Dim column As Column
    Dim caseId As Integer
    ''' <summary>
    ''' Shared by all instances: every a, b, c and e dimension is converted with this unit, so shape
    ''' coordinates are in centimetres.
    ''' </summary>
    Public Shared ReadOnly measurementUnit As MeasurementUnit(Of Linear) = Linear.cm


    Public Sub New(_Viewport As vp_Viewport, serviceContainer As IApplicationService)
        MyBase.New(_Viewport, serviceContainer)

    End Sub

    ''' <summary>
    ''' Clear runs first so the shape of an earlier Init is removed before a new one is added; the
    ''' column and case are cached for later Modify calls.
    ''' </summary>
    Public Overrides Sub Init(ByRef position As HDBPosition)
        Me.Clear()

        slab = position.Geometry.Slab
        column = position.Geometry.Column
        caseId = position.Common.UnitCase

        InitGraphic(caseId)
    End Sub


    Public Overrides Sub InitPrinting(specification As String)

    End Sub

    ''' <summary>
    ''' changedProperty is not inspected: any change refreshes the whole shape from the cached
    ''' column, keeping the same shape object.
    ''' </summary>
    Public Overrides Sub Modify(changedProperty As String)
        SetGraphic()
    End Sub

    Private Sub InitGraphic(caseId As Integer)
        ' Bindings from a previous build are dropped so only the new shape's fill binding remains.
        m_bindings.Clear()
        ' May be Nothing; each case then leaves the fill colour unset and adds no binding.
        Dim cp = m_serviceProvider.GetService(Of ColorProxyController)()

        Select Case caseId

            Case 1, 2, 3, 4, 9
                Dim r As New vp_Rectangle()
                _Graphic = r
                Me.Add(_Graphic)

                'Set Rectangle from column information
                Dim width As Double = 0
                Dim height As Double = 0
                ' ... Check Case 9 
                If caseId = 9 Then
                    ' For case 9 on a left or right edge, a and b swap roles: with a = 30 and b =
                    ' 50 the rectangle is 50 wide and 30 high.
                    If column.IsEdgeLeft OrElse column.IsEdgeRight Then
                        width = column.b.Value(measurementUnit)
                        height = column.a.Value(measurementUnit)
                    Else
                        width = column.a.Value(measurementUnit)
                        height = column.b.Value(measurementUnit)
                    End If

                Else
                    width = column.a.Value(measurementUnit)
                    height = column.b.Value(measurementUnit)
                End If
                ' Corners are centred on the origin: width 30 and height 50 give (-15, 25) and
                ' (15, -25).
                r.SetValue(0 - width / 2, height / 2, width / 2, 0 - height / 2)

                If Not cp Is Nothing Then
                    r.FillColor = cp.ColumnColor
                    ' The one-way binding keeps the fill following later ColumnColor changes.
                    m_bindings.Add(LambdaBinding.BindOneWay(Function() cp.ColumnColor, Function() r.FillColor))
                End If
            Case 5, 6, 7
                ' Cases 5 to 7 use only a: the circle has radius a/2 at the origin and b is
                ' ignored.
                Dim r As New vp_Circle()
                _Graphic = r
                Me.Add(_Graphic)
                'Set Circle from Column information
                r.SetValue(0, 0, (column.a.Value(measurementUnit)) / 2)

                If Not cp Is Nothing Then
                    r.FillColor = cp.ColumnColor
                    m_bindings.Add(LambdaBinding.BindOneWay(Function() cp.ColumnColor, Function() r.FillColor))
                End If
            Case 8
                Dim p As New vp_Polygon()

                Dim edgeL As Double = column.a.Value(measurementUnit)
                ' edgeC is the smaller of a and b, so edgeL - edgeC in the last step is never
                ' negative.
                Dim edgeC As Double = System.Math.Min(column.a.Value(measurementUnit), column.b.Value(measurementUnit))
                _Graphic = p
                Me.Add(_Graphic)

                ' Six points are added: a start at (0,0) and five NewPointDelta steps of edgeC,
                ' -edgeL, -edgeL, edgeC and edgeL - edgeC; SetGraphic rewrites these same six
                ' indices, so the count must match.
                p.NewPoint(0, 0)
                p.NewPointDelta(edgeC, 0)
                p.NewPointDelta(0, -edgeL)
                p.NewPointDelta(-edgeL, 0)
                p.NewPointDelta(0, edgeC)
                p.NewPointDelta(edgeL - edgeC, 0)
                If Not cp Is Nothing Then
                    p.FillColor = cp.ColumnColor
                    m_bindings.Add(LambdaBinding.BindOneWay(Function() cp.ColumnColor, Function() p.FillColor))
                End If
                ' With a = 40 and b = 25 the move is (40/2 - 25, 40/2) = (-5, 20).
                p.Move(edgeL / 2 - edgeC, edgeL / 2)
                ' Orientation follows the edges the column sits on: left-down uses 90, right-down
                ' 180, right-up -90; any other combination keeps the drawn orientation.
                If isLeft() = True AndAlso isDown() = True Then
                    p.Drive(New vp_Point, 90)
                ElseIf isRight() = True AndAlso isDown() = True Then
                    p.Drive(New vp_Point, 180)
                ElseIf isRight() = True AndAlso isUp() = True Then
                    p.Drive(New vp_Point, -90)
                End If
            Case 10
                Dim c As New vp_Polygon()
                Dim t As Double = column.a.Value(measurementUnit)
                Dim w As Double = column.b.Value(measurementUnit)

                ' t becomes the larger and w the smaller of a and b, e.g. a = 30, b = 60 gives t =
                ' 60, w = 30.
                If w > t Then
                    t = column.b.Value(measurementUnit)
                    w = column.a.Value(measurementUnit)
                End If

                _Graphic = c
                Me.Add(_Graphic)

                ' b is the straight length between the two 180-degree curves; in the example b =
                ' 30 and r2 = 15. When a equals b, b is 0 and the straight steps are skipped,
                ' leaving only the two curves.
                Dim b As Double = t - w
                Dim r As Double = t / 2
                Dim r2 As Double = w / 2

                c.NewPoint(0, r2)
                If b > 0 Then c.NewPointDelta(-(b / 2), 0)
                c.CreateCurve(0, -r2, 180, 64)
                If b > 0 Then c.NewPointDelta(b, 0)
                c.CreateCurve(0, r2, 180, 64)

                If Not cp Is Nothing Then
                    c.FillColor = cp.ColumnColor
                    m_bindings.Add(LambdaBinding.BindOneWay(Function() cp.ColumnColor, Function() c.FillColor))
                End If

                ' The straight steps run along x; when b exceeds a the shape is driven by 90 to
                ' line up with the longer side.
                If column.b.Value(measurementUnit) > column.a.Value(measurementUnit) Then
                    c.Drive(New vp_Point, 90)
                End If


        End Select

        ' Runs for every case, including a caseId outside the listed ones, where nothing is drawn.
        SetBounds()

    End Sub

    ''' <summary>
    ''' These edge flags decide the rotation of the case 8 polygon.
    ''' </summary>
    Public Function isLeft() As Boolean
        Return column.IsEdgeLeft
    End Function

    Public Function isRight() As Boolean
        Return column.IsEdgeRight
    End Function
    Public Function isUp() As Boolean
        Return column.IsEdgeUp
    End Function

    Public Function isDown() As Boolean
        Return column.IsEdgeDown
    End Function

    ''' <summary>
    ''' Case 6 returns e for both components; all other cases return (c, e).
    ''' </summary>
    Public ReadOnly Property Margin As vp_Point
        Get
            If caseId = 6 Then
                Return (New vp_Point(column.e.Value(measurementUnit), column.e.Value(measurementUnit)))
            End If

            Return (New vp_Point(column.c.Value(measurementUnit), column.e.Value(measurementUnit)))
        End Get
    End Property

    Private Sub SetGraphic()
        ' Repeats the rectangle rules of InitGraphic, including the case 9 swap; the two copies
        ' must be changed together.
        If TypeOf _Graphic Is vp_Rectangle Then
            Dim r As vp_Rectangle = CType(_Graphic, vp_Rectangle)
            'Set Rectangle from column information
            Dim width As Double = 0
            Dim height As Double = 0
            ' ... Check Case 9 
            If caseId = 9 Then
                If column.IsEdgeLeft OrElse column.IsEdgeRight Then
                    width = column.b.Value(measurementUnit)
                    height = column.a.Value(measurementUnit)
                Else
                    width = column.a.Value(measurementUnit)
                    height = column.b.Value(measurementUnit)
                End If

            Else
                width = column.a.Value(measurementUnit)
                height = column.b.Value(measurementUnit)
            End If

            r.SetValue(0 - width / 2, height / 2, width / 2, 0 - height / 2)

        ElseIf TypeOf _Graphic Is vp_Circle Then
            Dim c1 As vp_Circle = CType(_Graphic, vp_Circle)
            ' The radius is again a/2.
            c1.SetValue(0, 0, column.a.Value(measurementUnit) / 2)
        ElseIf TypeOf _Graphic Is vp_Polygon Then
            Select Case caseId
                Case 8
                    Dim edgeL As Double = column.a.Value(measurementUnit)
                    Dim edgeC As Double = System.Math.Min(column.a.Value(measurementUnit), column.b.Value(measurementUnit))
                    Dim pm As vp_Polygon = CType(_Graphic, vp_Polygon)
                    ' Points 0 to 5 are overwritten in place with the same values as InitGraphic,
                    ' so the point count stays six.
                    pm.SetPoint(0, 0, 0)
                    pm.SetPointDelta(1, edgeC, 0)
                    pm.SetPointDelta(2, 0, -edgeL)
                    pm.SetPointDelta(3, -edgeL, 0)
                    pm.SetPointDelta(4, 0, edgeC)
                    pm.SetPointDelta(5, edgeL - edgeC, 0)
                    ' Move and the edge-dependent Drive are applied again after the points are
                    ' reset.
                    pm.Move(edgeL / 2 - edgeC, edgeL / 2)

                    If Me.isLeft() = True AndAlso Me.isDown() = True Then
                        pm.Drive(New vp_Point, 90)
                    ElseIf isRight() = True AndAlso isDown() = True Then
                        pm.Drive(New vp_Point, 180)
                    ElseIf isRight() = True AndAlso isUp() = True Then
                        pm.Drive(New vp_Point, -90)
                    End If

                Case 10

                    Dim cp = m_serviceProvider.GetService(Of ColorProxyController)()

                    Dim c As vp_Polygon = CType(_Graphic, vp_Polygon)

                    Dim t As Double = column.a.Value(measurementUnit)
                    Dim w As Double = column.b.Value(measurementUnit)

                    If w > t Then
                        t = column.b.Value(measurementUnit)
                        w = column.a.Value(measurementUnit)
                    End If

                    _Graphic = c

                    Dim b As Double = t - w
                    Dim r As Double = t / 2
                    Dim r2 As Double = w / 2

                    ' Cleared and rebuilt rather than updated in place, because the number of
                    ' points depends on whether b > 0.
                    c.Clear()
                    c.NewPoint(0, r2)
                    If b > 0 Then c.NewPointDelta(-(b / 2), 0)
                    c.CreateCurve(0, -r2, 180, 64)
                    If b > 0 Then c.NewPointDelta(b, 0)
                    c.CreateCurve(0, r2, 180, 64)

                    If Not cp Is Nothing Then
                        c.FillColor = cp.ColumnColor
                        ' m_bindings is cleared only when a ColorProxyController exists, and then
                        ' the fill binding is added again.
                        m_bindings.Clear()
                        m_bindings.Add(LambdaBinding.BindOneWay(Function() cp.ColumnColor, Function() c.FillColor))
                    End If

                    If column.b.Value(measurementUnit) > column.a.Value(measurementUnit) Then
                        c.Drive(New vp_Point, 90)
                    End If


            End Select


        End If
        ' Bounds are recomputed after every reshape.
        SetBounds()
    End Sub


End Class
