''' <summary>A straight line.</summary>
Public Class vp_Line
    Inherits vp_ViewBase

    Public Property StartPoint As New vp_Point
    Public Property EndPoint As New vp_Point

    Public Sub New()
    End Sub

    Public Sub New(viewport As vp_Viewport)
        MyBase.New(viewport)
    End Sub

    Public Sub SetValue(x1 As Double, y1 As Double, x2 As Double, y2 As Double)
        StartPoint = New vp_Point(x1, y1)
        EndPoint = New vp_Point(x2, y2)
        SetBounds()
    End Sub

    Public Sub SetValue(x1 As Double, y1 As Double, z1 As Double, x2 As Double, y2 As Double, z2 As Double)
        StartPoint = New vp_Point(x1, y1, z1)
        EndPoint = New vp_Point(x2, y2, z2)
        SetBounds()
    End Sub

    ''' <summary>
    ''' The points are cloned, so moving p1 or p2 later does not move the line.
    ''' </summary>
    Public Sub SetValue(p1 As vp_Point, p2 As vp_Point)
        StartPoint = p1.Clone()
        EndPoint = p2.Clone()
        SetBounds()
    End Sub

    Protected Overrides Function GetPoints() As IEnumerable(Of vp_Point)
        Return New vp_Point() {StartPoint, EndPoint}
    End Function

    Public Overrides Sub Draw(ByRef g As Graphics)
        If Not Visible Then Return
        Using pen As Pen = CreatePen()
            g.DrawLine(pen, DevicePoint(StartPoint), DevicePoint(EndPoint))
        End Using
    End Sub

    Public Overrides Sub DXF()
        ' World coordinates from WorldPoint are written, and DxfWriter scales them to millimetres.
        Dim a As PointF = WorldPoint(StartPoint)
        Dim b As PointF = WorldPoint(EndPoint)
        Writer.Line(CurrentDXFLayer, DXFColor, a.X, a.Y, b.X, b.Y)
    End Sub

    Public Overrides Function IsMouseOver(ByRef e As MouseEventArgs) As Boolean
        If Viewport Is Nothing Then Return False
        Dim x, y As Double
        ' The mouse position is turned into world units, so the distance test works in the same
        ' space as the end points.
        Viewport.GetWorldCoordinates(e.X, e.Y, x, y)
        Dim a As PointF = WorldPoint(StartPoint)
        Dim b As PointF = WorldPoint(EndPoint)
        ' The 3-unit device tolerance is divided by the scale, so at Scale 2 the line is hit
        ' within 1.5 world units of the segment. The ends are included because DistanceToSegment
        ' clamps to them, and the 1E-06 floor avoids dividing by zero.
        Return Geo.DistanceToSegment(x, y, a.X, a.Y, b.X, b.Y) <= 3 / Math.Max(1.0E-06, Viewport.Scale)
    End Function
End Class

''' <summary>The base of closed, fillable shapes.</summary>
Public MustInherit Class vp_AreaBasis
    Inherits vp_ViewBase

    Public Sub New()
    End Sub

    Public Sub New(viewport As vp_Viewport)
        MyBase.New(viewport)
    End Sub

    ''' <summary>True when the shape is closed and filled.</summary>
    Protected Overridable ReadOnly Property Closed As Boolean
        Get
            ' Shapes count as closed unless a subclass overrides this, as vp_PolyLine does.
            Return True
        End Get
    End Property

    Public Overrides Function IsMouseOver(ByRef e As MouseEventArgs) As Boolean
        If Viewport Is Nothing Then Return False
        Dim x, y As Double
        Viewport.GetWorldCoordinates(e.X, e.Y, x, y)
        ' Every point from GetPoints is moved to world coordinates and converted to the PointD
        ' type that the geometry library tests.
        Dim pts As List(Of SellaVia.Math.PointD) = GetPoints().Select(Function(p) WorldPoint(p)).Select(Function(p) New SellaVia.Math.PointD(p.X, p.Y)).ToList()
        ' The inside test applies only to closed shapes with three or more points. Open shapes and
        ' shapes with fewer points fall back to the base hit test.
        If Closed AndAlso pts.Count > 2 Then Return SellaVia.Math.Geo.PointInPolygon(pts, New SellaVia.Math.PointD(x, y))
        Return MyBase.IsMouseOver(e)
    End Function
End Class

''' <summary>A shape made of a list of points: the base of polygons and polylines.</summary>
Public MustInherit Class vp_PointShape
    Inherits vp_AreaBasis

    ''' <summary>
    ''' Points are kept in insertion order, and drawing, DXF output and the hit test connect them in
    ''' that order.
    ''' </summary>
    Protected ReadOnly mPoint As New List(Of vp_Point)

    Public Sub New()
    End Sub

    Public Sub New(viewport As vp_Viewport)
        MyBase.New(viewport)
    End Sub

    Public ReadOnly Property Count As Integer
        Get
            Return mPoint.Count
        End Get
    End Property

    Public ReadOnly Property Point(index As Integer) As vp_Point
        Get
            ' Returns the stored object itself. Changing its X or Y moves the shape but skips
            ' SetBounds, so SetPoint is the way to move a point.
            Return mPoint(index)
        End Get
    End Property

    Public ReadOnly Property LastPoint As vp_Point
        Get
            ' Returns Nothing when the shape is empty, and the delta, curve and Bezier builders
            ' then start from the origin.
            If mPoint.Count = 0 Then Return Nothing
            Return mPoint(mPoint.Count - 1)
        End Get
    End Property

    Protected Overrides Function GetPoints() As IEnumerable(Of vp_Point)
        Return mPoint
    End Function

    Public Overrides Sub Clear()
        mPoint.Clear()
        SetBounds()
    End Sub

    Public Sub NewPoint(x As Double, y As Double)
        mPoint.Add(New vp_Point(x, y))
        SetBounds()
    End Sub

    Public Sub NewPoint(p As vp_Point)
        mPoint.Add(p.Clone())
        SetBounds()
    End Sub

    ''' <summary>Adds a point at a distance from the last one.</summary>
    Public Sub NewPointDelta(dx As Double, dy As Double)
        ' The new point is relative to the last point, or to (0, 0) for an empty shape: last (2,
        ' 3) and delta (1, 0) add (3, 3).
        Dim l As vp_Point = If(LastPoint, New vp_Point())
        NewPoint(l.X + dx, l.Y + dy)
    End Sub

    ''' <summary>Makes the shape hold n points at the origin.</summary>
    Public Sub CreatePoints(n As Integer)
        ' Any earlier points are dropped, and an n of zero or less leaves the shape empty.
        mPoint.Clear()
        For i As Integer = 1 To n
            mPoint.Add(New vp_Point())
        Next
        SetBounds()
    End Sub

    Public Sub SetPoint(index As Integer, x As Double, y As Double)
        ' Changes the stored point in place. An index outside 0 to Count - 1 throws.
        mPoint(index).X = x
        mPoint(index).Y = y
        SetBounds()
    End Sub

    ''' <summary>Sets a point at a distance from the point before it.</summary>
    Public Sub SetPointDelta(index As Integer, dx As Double, dy As Double)
        ' The offset is measured from the point before as it is now, so a chain of deltas must be
        ' set from index 0 upwards. Index 0 is measured from the origin.
        Dim before As vp_Point = If(index > 0, mPoint(index - 1), New vp_Point())
        SetPoint(index, before.X + dx, before.Y + dy)
    End Sub

    ''' <summary>
    ''' Adds an arc from the last point about the centre (last point + (dx, dy)), turning by the
    ''' angle in degrees, in n segments.
    ''' </summary>
    Public Sub CreateCurve(dx As Double, dy As Double, angle As Double, n As Integer)
        ' The start is the last point and is not added again. The arc adds n new points, and the
        ' last one is turned by the full angle.
        Dim start As vp_Point = If(LastPoint, New vp_Point())
        Dim center As New vp_Point(start.X + dx, start.Y + dy)
        If n < 1 Then n = 1
        For i As Integer = 1 To n
            Dim p As vp_Point = start.Clone()
            ' Example: start (0, 0), dx 1, dy 0, angle 90 and n 2 give centre (1, 0). This adds
            ' (0.293, -0.707) after 45 degrees and (1, -1) after 90.
            Geo.DrivePoint_DEG(p, center, angle * i / n)
            mPoint.Add(p)
        Next
        SetBounds()
    End Sub

    ''' <summary>The same arc; the z distance of the centre is not drawn.</summary>
    Public Sub CreateCurve(dx As Double, dy As Double, dz As Double, angle As Double, n As Integer)
        ' dz is dropped and only the plane arc is built.
        CreateCurve(dx, dy, angle, n)
    End Sub

    ''' <summary>Adds a cubic Bezier segment from the last point through the two control points to p3.</summary>
    Public Sub CreateBezierSegment(p1 As vp_Point, p2 As vp_Point, p3 As vp_Point, n As Integer)
        ' p0 is the last point, or the origin when the shape is empty, and it is not repeated. At
        ' t = 1 the formula gives p3 exactly, so the segment ends on it.
        Dim p0 As vp_Point = If(LastPoint, New vp_Point())
        If n < 1 Then n = 1
        For i As Integer = 1 To n
            Dim t As Double = i / n
            Dim u As Double = 1 - t
            ' The cubic weights u^3, 3u^2t, 3ut^2 and t^3 sum to 1. At n = 2 the single midpoint
            ' is p0/8 + 3p1/8 + 3p2/8 + p3/8.
            mPoint.Add(New vp_Point(u * u * u * p0.X + 3 * u * u * t * p1.X + 3 * u * t * t * p2.X + t * t * t * p3.X,
                                      u * u * u * p0.Y + 3 * u * u * t * p1.Y + 3 * u * t * t * p2.Y + t * t * t * p3.Y))
        Next
        SetBounds()
    End Sub

    Public Overrides Sub Draw(ByRef g As Graphics)
        If Not Visible OrElse mPoint.Count < 2 Then Return
        Dim pts() As PointF = DevicePoints(mPoint)
        If Closed Then
            Dim fill As Color = FillingColor()
            ' The shape is filled only when the fill colour is not fully transparent and there are
            ' at least three points.
            If fill.A > 0 AndAlso pts.Length > 2 Then
                Using b As New SolidBrush(fill)
                    g.FillPolygon(b, pts)
                End Using
            End If
            Using pen As Pen = CreatePen()
                If LineColor.A > 0 Then g.DrawPolygon(pen, pts)
            End Using
        Else
            Using pen As Pen = CreatePen()
                If LineColor.A > 0 Then g.DrawLines(pen, pts)
            End Using
        End If
    End Sub

    Public Overrides Sub DXF()
        ' Closed becomes the POLYLINE closed flag, and DxfWriter writes nothing for fewer than two
        ' points.
        Writer.PolyLine(CurrentDXFLayer, DXFColor, mPoint.Select(Function(p) WorldPoint(p)).ToList(), Closed)
    End Sub
End Class

''' <summary>A closed polygon.</summary>
Public Class vp_Polygon
    Inherits vp_PointShape

    Public Sub New()
    End Sub

    Public Sub New(viewport As vp_Viewport)
        MyBase.New(viewport)
    End Sub
End Class

''' <summary>An open line through points.</summary>
Public Class vp_PolyLine
    Inherits vp_PointShape

    Public Sub New()
    End Sub

    Public Sub New(viewport As vp_Viewport)
        MyBase.New(viewport)
    End Sub

    ''' <summary>
    ''' Makes the shape open: DrawLines replaces fill and outline, the DXF flag is 0, and the mouse
    ''' gets no inside test.
    ''' </summary>
    Protected Overrides ReadOnly Property Closed As Boolean
        Get
            Return False
        End Get
    End Property
End Class

''' <summary>A rectangle: a polygon of four points.</summary>
Public Class vp_Rectangle
    Inherits vp_Polygon

    Public Sub New()
    End Sub

    Public Sub New(viewport As vp_Viewport)
        MyBase.New(viewport)
    End Sub

    ''' <summary>The rectangle between two corners.</summary>
    Public Sub SetValue(x1 As Double, y1 As Double, x2 As Double, y2 As Double)
        ' The corners go round the rectangle, so any two opposite corners work: (0, 0) and (4, 2)
        ' give (0, 0), (4, 0), (4, 2), (0, 2).
        mPoint.Clear()
        mPoint.Add(New vp_Point(x1, y1))
        mPoint.Add(New vp_Point(x2, y1))
        mPoint.Add(New vp_Point(x2, y2))
        mPoint.Add(New vp_Point(x1, y2))
        SetBounds()
    End Sub

    ''' <summary>The rectangle from a corner, a width and a height.</summary>
    Public Sub SetValueC(x As Double, y As Double, width As Double, height As Double)
        ' A negative width or height puts the rectangle on the other side of x or y.
        SetValue(x, y, x + width, y + height)
    End Sub

    Public ReadOnly Property Self As vp_Rectangle
        Get
            Return Me
        End Get
    End Property
End Class

''' <summary>A filled arrow: the tip at StartPoint, the shank running by the length at the angle (degrees).</summary>
Public Class vp_PolygonArrow
    Inherits vp_Polygon

    Public Property StartPoint As New vp_Point
    Public Property EndPoint As New vp_Point
    Public Property ShankWidth As Double = 0.6

    Public Sub New()
    End Sub

    Public Sub New(viewport As vp_Viewport)
        MyBase.New(viewport)
        ' Only this constructor sets a black fill; the parameterless one keeps whatever the base
        ' sets.
        FillColor = Color.Black
    End Sub

    Public Sub SetValue(x As Double, y As Double, length As Double, angle As Double)
        SetValue(x, y, length, angle, ShankWidth, ShankWidth * 4)
    End Sub

    Public Sub SetValue(x As Double, y As Double, length As Double, angle As Double, shankWidth As Double, headLength As Double)
        Me.ShankWidth = shankWidth
        Dim a As Double = angle * Math.PI / 180
        Dim ux As Double = Math.Cos(a), uy As Double = Math.Sin(a)
        ' u runs from tip to tail, and n is u turned 90 degrees, giving the across direction for
        ' the widths.
        Dim nx As Double = -uy, ny As Double = ux
        ' The head is never longer than the arrow, so a short arrow is all head.
        headLength = Math.Min(headLength, length)
        Dim w As Double = shankWidth / 2
        ' The head is three shank widths across (half-width 1.5 times the shank), and the shank is
        ' one (half-width 0.5).
        Dim hw As Double = shankWidth * 1.5
        StartPoint = New vp_Point(x, y)
        EndPoint = New vp_Point(x + ux * length, y + uy * length)
        Dim hx As Double = x + ux * headLength, hy As Double = y + uy * headLength
        ' There are seven outline points: tip, one barb, along one side of the shank to the tail,
        ' back along the other side, then the other barb. Example: (0, 0), length 10, angle 0,
        ' shank 0.6 and head 2.4 give (0, 0), (2.4, 0.9), (2.4, 0.3), (10, 0.3), (10, -0.3), (2.4,
        ' -0.3), (2.4, -0.9).
        mPoint.Clear()
        mPoint.Add(New vp_Point(x, y))
        mPoint.Add(New vp_Point(hx + nx * hw, hy + ny * hw))
        mPoint.Add(New vp_Point(hx + nx * w, hy + ny * w))
        mPoint.Add(New vp_Point(EndPoint.X + nx * w, EndPoint.Y + ny * w))
        mPoint.Add(New vp_Point(EndPoint.X - nx * w, EndPoint.Y - ny * w))
        mPoint.Add(New vp_Point(hx - nx * w, hy - ny * w))
        mPoint.Add(New vp_Point(hx - nx * hw, hy - ny * hw))
        SetBounds()
    End Sub

    Protected Overrides Function GetPoints() As IEnumerable(Of vp_Point)
        ' Adds the tip and tail to the seven outline points for whatever reads the shape's points.
        Return mPoint.Concat(New vp_Point() {StartPoint, EndPoint}).Distinct()
    End Function
End Class

''' <summary>A circle.</summary>
Public Class vp_Circle
    Inherits vp_AreaBasis

    Public Property MPoint As New vp_Point
    Public Property Radius As Double

    Public Sub New()
    End Sub

    Public Sub New(viewport As vp_Viewport)
        MyBase.New(viewport)
    End Sub

    Public Sub SetValue(x As Double, y As Double, r As Double)
        MPoint = New vp_Point(x, y)
        Radius = r
        SetBounds()
    End Sub

    Protected Overrides Function GetPoints() As IEnumerable(Of vp_Point)
        Return New vp_Point() {MPoint}
    End Function

    Private Function WorldRadius() As Double
        If m_world Is Nothing Then Return Radius
        Dim v() As PointF = {New PointF(CSng(Radius), 0)}
        ' TransformVectors applies the matrix's scale and rotation but not its translation, and
        ' the length of the transformed vector is the world radius: radius 5 under a scale of 2
        ' gives 10. With unequal x and y scales, only the x direction is measured.
        m_world.TransformVectors(v)
        Return Math.Sqrt(v(0).X * v(0).X + v(0).Y * v(0).Y)
    End Function

    Public Overrides Sub SetBounds()
        Dim c As PointF = WorldPoint(MPoint)
        Dim r As Double = WorldRadius()
        ' The bounds are the square around the world centre: centre (3, 4) and world radius 1 give
        ' x 2, y 3, width and height 2.
        m_bounds = New RectangleF(CSng(c.X - r), CSng(c.Y - r), CSng(2 * r), CSng(2 * r))
    End Sub

    Public Overrides Sub Draw(ByRef g As Graphics)
        If Not Visible Then Return
        Dim c As PointF = DevicePoint(MPoint)
        ' The world radius is converted to a device length so the circle follows the zoom.
        Dim r As Single = Viewport.DeviceLength(WorldRadius())
        Dim fill As Color = FillingColor()
        If fill.A > 0 Then
            Using b As New SolidBrush(fill)
                g.FillEllipse(b, c.X - r, c.Y - r, 2 * r, 2 * r)
            End Using
        End If
        If LineColor.A > 0 Then
            Using pen As Pen = CreatePen()
                g.DrawEllipse(pen, c.X - r, c.Y - r, 2 * r, 2 * r)
            End Using
        End If
    End Sub

    Public Overrides Sub DXF()
        Dim c As PointF = WorldPoint(MPoint)
        Writer.Circle(CurrentDXFLayer, DXFColor, c.X, c.Y, WorldRadius())
    End Sub

    Public Overrides Function IsMouseOver(ByRef e As MouseEventArgs) As Boolean
        If Viewport Is Nothing Then Return False
        Dim x, y As Double
        Viewport.GetWorldCoordinates(e.X, e.Y, x, y)
        Dim c As PointF = WorldPoint(MPoint)
        ' A point inside or on the circle counts as over it, measured in world units.
        Return Math.Sqrt((x - c.X) ^ 2 + (y - c.Y) ^ 2) <= WorldRadius()
    End Function
End Class

''' <summary>A text at a point; its size stays the same on the device whatever the zoom.</summary>
Public Class vp_Text
    Inherits vp_ViewBase

    Public Property InsertPoint As New vp_Point
    Public Property Text As String = String.Empty
    Public Property Font As Font
    ''' <summary>The angle of the text line in radians, counter-clockwise.</summary>
    Public Property Angle As Double
    Public Property Color As Color = Color.Black
    Public Property HorizontalAlignment As StringAlignment = StringAlignment.Near
    ''' <summary>
    ''' With Far line alignment the bottom of the text is placed at its insert point, so the text
    ''' sits above it.
    ''' </summary>
    Public Property VerticalAlignment As StringAlignment = StringAlignment.Far

    Public Sub New()
    End Sub

    Public Sub New(viewport As vp_Viewport)
        MyBase.New(viewport)
    End Sub

    Public Sub SetValue(x As Double, y As Double, text As String)
        InsertPoint = New vp_Point(x, y)
        Me.Text = text
        SetBounds()
    End Sub

    Public Sub SetValue(x As Double, y As Double, z As Double, text As String)
        InsertPoint = New vp_Point(x, y, z)
        Me.Text = text
        SetBounds()
    End Sub

    Public Sub SetValue(x As Double, y As Double, text As String, font As Font)
        Me.Font = font
        SetValue(x, y, text)
    End Sub

    Protected Overrides Function GetPoints() As IEnumerable(Of vp_Point)
        Return New vp_Point() {InsertPoint}
    End Function

    ''' <summary>The text height in points.</summary>
    Public ReadOnly Property SizeInPoints As Single
        Get
            ' Uses its own font first, then the viewport's, and 8 points when neither exists.
            Dim f As Font = If(Font, If(Viewport IsNot Nothing, Viewport.Font, Nothing))
            If f Is Nothing Then Return 8
            Return f.SizeInPoints
        End Get
    End Property

    Public Overrides Sub Draw(ByRef g As Graphics)
        If Not Visible OrElse String.IsNullOrEmpty(Text) Then Return
        Dim p As PointF = DevicePoint(InsertPoint)
        ' The transform is saved and restored in Finally, so a failing draw does not leave the
        ' rotation or scale on g for later shapes.
        Dim state As GraphicsState = g.Save()
        Try
            ' Moving the origin to the insert point makes rotation and text scaling pivot about
            ' that point, and the text is drawn at (0, 0).
            g.TranslateTransform(p.X, p.Y)
            ' The angle is negated because device y runs downward: an Angle of PI / 2 becomes -90
            ' degrees and turns the text to read upward on screen.
            If Angle <> 0 Then g.RotateTransform(CSng(-Angle * 180 / Math.PI))
            If Viewport.TextScale <> 1 Then g.ScaleTransform(Viewport.TextScale, Viewport.TextScale)
            Using f As Font = Viewport.DeviceFont(Font)
                Using b As New SolidBrush(Viewport.OutputColor(Color))
                    Using sf As New StringFormat()
                        sf.Alignment = HorizontalAlignment
                        sf.LineAlignment = VerticalAlignment
                        sf.FormatFlags = StringFormatFlags.NoWrap
                        g.DrawString(Text, f, b, 0, 0, sf)
                    End Using
                End Using
            End Using
        Finally
            g.Restore(state)
        End Try
    End Sub

    Public Overrides Sub DXF()
        Dim p As PointF = WorldPoint(InsertPoint)
        ' Points are converted to centimetres and doubled: 8 pt is 8 * 25.4 / 72 = 2.82 mm, or
        ' 0.282 cm, written as 0.564 cm, which DxfWriter turns into 5.64 mm.
        Dim height As Double = SizeInPoints * 25.4 / 72 / 10 * 2
        Writer.Text(CurrentDXFLayer, DXFColor, p.X, p.Y, height, Angle, Text)
    End Sub
End Class
