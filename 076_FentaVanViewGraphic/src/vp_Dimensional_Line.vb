''' <summary>
''' The base of dimensions: it measures between two points and shows the value as a text. A
''' dimension can be made editable; the view then offers its value for input.
''' </summary>
Public Class vp_DimensionalObject
    Inherits vp_ViewBase
    Implements IMouseOver
    Implements IMouseClick
    Implements IEditable

    Public Enum eTextPortrayal
        ''' <summary>Text above the line, with end ticks.</summary>
        Standard
        ''' <summary>Text parallel to the line.</summary>
        TextParallel
        ''' <summary>No end ticks.</summary>
        NoEndLines
    End Enum

    ''' <summary>
    ''' The two measured points in world units. SetValue replaces them with new objects rather than
    ''' changing the existing ones.
    ''' </summary>
    Protected m_start As New vp_Point
    Protected m_end As New vp_Point
    ''' <summary>
    ''' The text put before the value. It is kept so Reset can rebuild the text with the same
    ''' prefix.
    ''' </summary>
    Protected m_prefix As String = String.Empty
    Private m_allowMouseOver As Boolean
    Private m_allowMouseClick As Boolean

    Public Sub New()
        ' The value text is centred on its insert point; Draw sets its angle and insert point on
        ' every draw.
        Text = New vp_Text()
        Text.HorizontalAlignment = StringAlignment.Center
        Text.VerticalAlignment = StringAlignment.Far
    End Sub

    Public Sub New(viewport As vp_Viewport)
        MyBase.New(viewport)
        Text = New vp_Text(viewport)
        Text.HorizontalAlignment = StringAlignment.Center
        Text.VerticalAlignment = StringAlignment.Far
    End Sub

    Public Overrides Property Viewport As vp_Viewport
        Get
            Return MyBase.Viewport
        End Get
        Set(value As vp_Viewport)
            MyBase.Viewport = value
            ' The text follows the dimension's viewport, so it is placed and converted through the
            ' same one.
            If Text IsNot Nothing Then Text.Viewport = value
        End Set
    End Property

    Public Property TextPortrayal As eTextPortrayal = eTextPortrayal.Standard
    Public Property Text As vp_Text
    ''' <summary>The room a dimension row takes, in world units.</summary>
    Public Property Height As Single = 10.0F
    Public Property allowEdit As Boolean
    ''' <summary>A rounding of the measured length (world units) before it is converted and shown.</summary>
    Public Property SpecialRoundingRule As Func(Of Double, Double)
    Public Property allowHightlighting As Boolean Implements IMouseOver.allowHightlighting

    Public ReadOnly Property StartPoint As vp_Point
        Get
            Return m_start
        End Get
    End Property

    Public ReadOnly Property EndPoint As vp_Point
        Get
            Return m_end
        End Get
    End Property

    Public Property allowMouseOver As Boolean Implements IMouseOver.allowMouseOver
        Get
            Return m_allowMouseOver
        End Get
        Set(value As Boolean)
            ' The object is registered or removed only on a real change, so this setter never adds
            ' it twice. If the viewport is still Nothing, only the flag is stored and nothing is
            ' registered.
            If m_allowMouseOver = value Then Return
            m_allowMouseOver = value
            Dim handler As IMouseOverHandler = Viewport
            If handler Is Nothing Then Return
            If value Then handler.Add(Me) Else handler.Remove(Me)
        End Set
    End Property

    Public Property allowMouseClick As Boolean Implements IMouseClick.allowMouseClick
        Get
            Return m_allowMouseClick
        End Get
        Set(value As Boolean)
            If m_allowMouseClick = value Then Return
            m_allowMouseClick = value
            Dim handler As IMouseClickHandler = Viewport
            If handler Is Nothing Then Return
            If value Then handler.Add(Me) Else handler.Remove(Me)
        End Set
    End Property

    ''' <summary>
    ''' Maps the ID of both mouse interfaces onto the base ID, so mouse-over and click report the
    ''' same value.
    ''' </summary>
    Private Property IDOver As String Implements IMouseOver.ID, IMouseClick.ID
        Get
            Return ID
        End Get
        Set(value As String)
            ID = value
        End Set
    End Property

    Private Property TagOver As Object Implements IMouseOver.Tag, IMouseClick.Tag
        Get
            Return Tag
        End Get
        Set(value As Object)
            Tag = value
        End Set
    End Property

    ''' <summary>The measured distance in world units.</summary>
    Public Overridable ReadOnly Property Length As Double
        Get
            ' A change in y above 1e-6 makes the dimension vertical, and then only the y distance
            ' counts: (0, 0) to (3, 4) gives 4, while (0, 0) to (3, 0) gives 3.
            If IsVertical Then Return Math.Abs(m_end.Y - m_start.Y)
            Return Math.Abs(m_end.X - m_start.X)
        End Get
    End Property

    ''' <summary>A vertical dimension measures the y distance and stands at the x of the second point.</summary>
    Public ReadOnly Property IsVertical As Boolean
        Get
            Return Math.Abs(m_end.Y - m_start.Y) > 0.000001
        End Get
    End Property

    Public Sub SetValue(x1 As Double, y1 As Double, x2 As Double, y2 As Double)
        SetValue(x1, y1, x2, y2, Nothing)
    End Sub

    ''' <summary>Sets the two points; the text (e.g. "a = ") stands before the measured value in the viewport's unit.</summary>
    Public Sub SetValue(x1 As Double, y1 As Double, x2 As Double, y2 As Double, text As String)
        m_start = New vp_Point(x1, y1)
        m_end = New vp_Point(x2, y2)
        m_prefix = If(text, String.Empty)
        ' The bounds are set before the text is built, and the text comes from Length of the new
        ' points.
        SetBounds()
        Me.Text.Text = m_prefix & FormatValue(Length)
    End Sub

    ''' <summary>The value text of a length: converted and formatted by the viewport's delegates.</summary>
    Public Function FormatValue(value As Double) As String
        Dim vp As vp_Viewport = Viewport
        ' The order is: the rounding rule in world units, then the viewport's unit conversion,
        ' then its formatter. With no delegates, 1234.5678 gives "1234.57".
        If SpecialRoundingRule IsNot Nothing Then value = SpecialRoundingRule(value)
        If vp IsNot Nothing AndAlso vp.MeasurementConverter IsNot Nothing Then value = vp.MeasurementConverter(value)
        If vp IsNot Nothing AndAlso vp.FormatConverter IsNot Nothing Then Return vp.FormatConverter(value)
        Return Math.Round(value, 2).ToString()
    End Function

    Protected Overrides Function GetPoints() As IEnumerable(Of vp_Point)
        Return New vp_Point() {m_start, m_end}
    End Function

    Public Overrides Sub Reset()
        ' Rebuilds the text so a changed converter or formatter of the viewport shows on the next
        ' draw.
        Me.Text.Text = m_prefix & FormatValue(Length)
        MyBase.Reset()
    End Sub

    Public Overrides Function IsMouseOver(ByRef e As MouseEventArgs) As Boolean
        If Viewport Is Nothing Then Return False
        Dim x, y As Double
        Viewport.GetWorldCoordinates(e.X, e.Y, x, y)
        Dim a As PointF, b As PointF
        GetLine(a, b)
        ' A hit lies within 6 pixels of the dimension line, turned into world units through the
        ' scale, so at scale 2 that is 3 units. The text itself is not hit-tested, and Max keeps a
        ' zero scale from dividing by zero.
        Dim tol As Double = 6 / Math.Max(1.0E-06, Viewport.Scale)
        Return Geo.DistanceToSegment(x, y, a.X, a.Y, b.X, b.Y) <= tol
    End Function

    Public Function MouseOver(e As MouseEventArgs) As Boolean Implements IMouseOver.MouseOver
        Return IsShown AndAlso IsMouseOver(e)
    End Function

    Public Sub SetHightLighting(g As Graphics, hightLighting As Boolean) Implements IMouseOver.SetHightLighting
        Dim c As Color = LineColor
        ' The colour changes only for this one Draw and is then restored.
        If hightLighting Then LineColor = Color.Red
        Draw(g)
        LineColor = c
    End Sub

    ''' <summary>The dimension line in world coordinates (after the reset transformation).</summary>
    Protected Sub GetLine(ByRef a As PointF, ByRef b As PointF)
        If IsVertical Then
            ' A vertical dimension stands at the second point's x, from the first y to the second:
            ' (0, 0) to (5, 10) gives the line (5, 0) to (5, 10). A horizontal one stays at the
            ' first point's y.
            a = WorldPoint(m_end.X, m_start.Y)
            b = WorldPoint(m_end.X, m_end.Y)
        Else
            a = WorldPoint(m_start.X, m_start.Y)
            b = WorldPoint(m_end.X, m_start.Y)
        End If
    End Sub

    Public Overrides Sub Draw(ByRef g As Graphics)
        If Not Visible Then Return
        Dim a As PointF, b As PointF
        GetLine(a, b)
        Dim da As New PointF(Viewport.DeviceX(a.X), Viewport.DeviceY(a.Y))
        Dim db As New PointF(Viewport.DeviceX(b.X), Viewport.DeviceY(b.Y))
        ' This is the unit vector of the line in device pixels. A line shorter than 0.0001 pixels
        ' keeps (1, 0), so the ticks and the text still have a direction.
        Dim len As Double = Math.Sqrt((db.X - da.X) ^ 2 + (db.Y - da.Y) ^ 2)
        Dim ux As Single = 1, uy As Single = 0
        If len > 0.0001 Then
            ux = CSng((db.X - da.X) / len)
            uy = CSng((db.Y - da.Y) / len)
        End If
        ' The tick size is in device units and is smaller when printing than on screen.
        Dim tick As Single = CSng(If(Viewport.IsPrinting, 1.2, 4))
        Using pen As Pen = CreatePen()
            g.DrawLine(pen, da, db)
            If TextPortrayal <> eTextPortrayal.NoEndLines Then
                DrawEnd(g, pen, da, ux, uy, tick, LeftOpenEnd)
                DrawEnd(g, pen, db, ux, uy, tick, RightOpenEnd)
            End If
            DrawHelpLines(g, pen, da, db, ux, uy)
        End Using
        ' The text stands above the middle of the line, turned along it, read from below or from the right.
        Dim angle As Double = Math.Atan2(uy, ux)
        ' Folds the angle into about -90° to 90° so the text is never upside down. A line drawn
        ' right to left (180°) gets 0°, and both screen directions of a vertical line end at -90°.
        If angle > Math.PI / 2 - 0.001 Then angle -= Math.PI
        If angle < -Math.PI / 2 - 0.001 Then angle += Math.PI
        If Not AutoTextRotation Then angle = If(IsVertical, -Math.PI / 2, 0)
        Dim mid As New PointF((da.X + db.X) / 2, (da.Y + db.Y) / 2)
        Dim gap As Single = CSng(If(Viewport.IsPrinting, 0.5, 2))
        ' For angle 0 the normal (sin, -cos) is (0, -1), which points up on screen because device
        ' y grows downward. The gap moves the text that far off the line.
        Dim nx As Double = Math.Sin(angle), ny As Double = -Math.Cos(angle)
        Text.Angle = -angle
        ' The insert point goes back from device to world coordinates, because the text places
        ' itself through the viewport.
        Text.InsertPoint = New vp_Point(Viewport.X_phys(CSng(mid.X + nx * gap)), Viewport.Y_phys(CSng(mid.Y + ny * gap)))
        Text.Draw(g)
    End Sub

    Protected Overridable ReadOnly Property LeftOpenEnd As Boolean
        Get
            Return False
        End Get
    End Property

    Protected Overridable ReadOnly Property RightOpenEnd As Boolean
        Get
            Return False
        End Get
    End Property

    Protected Overridable ReadOnly Property AutoTextRotation As Boolean
        Get
            Return True
        End Get
    End Property

    Protected Overridable Sub DrawHelpLines(g As Graphics, pen As Pen, da As PointF, db As PointF, ux As Single, uy As Single)
    End Sub

    Private Shared Sub DrawEnd(g As Graphics, pen As Pen, p As PointF, ux As Single, uy As Single, tick As Single, open As Boolean)
        If open Then Return
        ' An oblique tick across the end point.
        Dim dx As Single = (ux - uy) * tick * 0.7F
        ' The tick is the line direction turned by 45°: for (1, 0) and tick 4, dx = dy = 2.8,
        ' giving a slash from p - (2.8, 2.8) to p + (2.8, 2.8).
        Dim dy As Single = (uy + ux) * tick * 0.7F
        g.DrawLine(pen, p.X - dx, p.Y - dy, p.X + dx, p.Y + dy)
    End Sub

    Public Overrides Sub DXF()
        Dim a As PointF, b As PointF
        GetLine(a, b)
        Dim layer As String = CurrentDXFLayer()
        Writer.Line(layer, DXFColor, a.X, a.Y, b.X, b.Y)
        ' In DXF the sizes follow Height in world units. At Height 10 the ticks reach 1.5 each way
        ' and the text is 2.5 high, shifted 0.75 in x for a vertical line or in y for a horizontal
        ' one, at a fixed 90° or 0°.
        Dim t As Double = Height * 0.15
        For Each p As PointF In New PointF() {a, b}
            Writer.Line(layer, DXFColor, p.X - t, p.Y + t, p.X + t, p.Y - t)
        Next
        Dim angle As Double = If(IsVertical, Math.PI / 2, 0)
        Dim th As Double = Height * 0.25
        Dim mx As Double = (a.X + b.X) / 2, my As Double = (a.Y + b.Y) / 2
        If IsVertical Then mx -= th * 0.3 Else my += th * 0.3
        Writer.Text(layer, DXFColor, mx, my, th, angle, Text.Text)
    End Sub
End Class

''' <summary>A dimension line with end ticks, help lines and its value text.</summary>
Public Class vp_Dimensional_Line
    Inherits vp_DimensionalObject

    Protected ML_lo As Single = 2.0F
    Protected ML_Abst As Single = 1.0F

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByRef viewport As vp_Viewport)
        MyBase.New(viewport)
    End Sub

    Private m_extendLeft As Double
    Private m_extendRight As Double

    ''' <summary>Lets the help line at the first point reach by a length (world units) across the line.</summary>
    Public Sub ExtendLeftHelpLine(length As Double)
        m_extendLeft = length
    End Sub

    ''' <summary>Lets the help line at the second point reach by a length (world units) across the line.</summary>
    Public Sub ExtendRightHelpLine(length As Double)
        m_extendRight = length
    End Sub
    Public Property LeftOpen As Boolean
    Public Property RightOpen As Boolean
    Public Property AllowAutoTextRotation As Boolean = True

    Protected Overrides ReadOnly Property LeftOpenEnd As Boolean
        Get
            Return LeftOpen
        End Get
    End Property

    Protected Overrides ReadOnly Property RightOpenEnd As Boolean
        Get
            Return RightOpen
        End Get
    End Property

    Protected Overrides ReadOnly Property AutoTextRotation As Boolean
        Get
            Return AllowAutoTextRotation
        End Get
    End Property

    Protected Overrides Sub DrawHelpLines(g As Graphics, pen As Pen, da As PointF, db As PointF, ux As Single, uy As Single)
        ' Help lines stand across the dimension line, on the side away from the text.
        Dim nx As Single = -uy, ny As Single = ux
        Dim l As Single = Viewport.DeviceLength(m_extendLeft)
        Dim r As Single = Viewport.DeviceLength(m_extendRight)
        ' An extension of zero or less draws no help line, and both extensions start at 0.
        If l > 0 Then g.DrawLine(pen, da.X, da.Y, da.X + nx * l, da.Y + ny * l)
        If r > 0 Then g.DrawLine(pen, db.X, db.Y, db.X + nx * r, db.Y + ny * r)
    End Sub
End Class
