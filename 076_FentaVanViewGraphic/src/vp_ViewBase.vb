''' <summary>A point of the drawing in world coordinates; XDraw/YDraw hold its device position.</summary>
Public Class vp_Point
    Public Property X As Double
    Public Property Y As Double
    Public Property Z As Double
    Public Property XDraw As Single
    Public Property YDraw As Single

    Public Sub New()
    End Sub

    Public Sub New(x As Double, y As Double)
        Me.X = x
        Me.Y = y
    End Sub

    Public Sub New(x As Double, y As Double, z As Double)
        Me.New(x, y)
        Me.Z = z
    End Sub

    Public Function Clone() As vp_Point
        Return New vp_Point(X, Y, Z) With {.XDraw = XDraw, .YDraw = YDraw}
    End Function

    Public Overrides Function ToString() As String
        Return String.Format("({0}; {1})", X, Y)
    End Function
End Class

''' <summary>A line width: pixels on the screen, millimetres on paper.</summary>
Public Class cLineWith
    Public Screen As Single = 1.0F
    Public Printer As Single = 0.18F

    Public Shared Operator *(width As cLineWith, factor As Single) As cLineWith
        Return New cLineWith() With {.Screen = width.Screen * factor, .Printer = width.Printer * factor}
    End Operator
End Class

''' <summary>
''' The root of all drawn objects. The points of an object are kept in world coordinates; a reset
''' takes over the viewport's transformation, with which the object is then drawn and measured.
''' </summary>
Public Class vp_ViewBase
    Implements IDisposable

    Private m_viewport As vp_Viewport
    Private m_transformation As Matrix
    Protected m_bounds As RectangleF
    ''' <summary>The transformation taken over at the last reset (Nothing: none).</summary>
    Protected m_world As Matrix

    Public Sub New()
    End Sub

    Public Sub New(viewport As vp_Viewport)
        m_viewport = viewport
    End Sub

    Public Overridable Property Viewport As vp_Viewport
        Get
            Return m_viewport
        End Get
        Set(value As vp_Viewport)
            m_viewport = value
        End Set
    End Property

    Public Property Parent As vp_PartPicture
    Public Overridable Property Visible As Boolean = True
    Public Property Tag As Object
    Public Property ID As String = String.Empty
    Public Overridable Property LineColor As Color = Color.Black
    Public Overridable Property FillColor As Color = Color.Transparent
    Public Property LineWidth As cLineWith = New cLineWith()
    Public Property LineStyle As DashStyle = DashStyle.Solid
    Public Property LineDashPattern As Single()
    Public Property DXFColor As Integer = 256
    Public Property DXFLayer As String = String.Empty
    ''' <summary>The alpha (0..255) of the fill; 0 leaves the fill colour as it is.</summary>
    Public Property Transparent As Integer

    Public Overridable Property Transformation As Matrix
        Get
            If m_transformation Is Nothing Then m_transformation = New Matrix()
            Return m_transformation
        End Get
        Set(value As Matrix)
            m_transformation = value
        End Set
    End Property

    Public Overridable ReadOnly Property Bounds As RectangleF
        Get
            Return m_bounds
        End Get
    End Property

    ''' <summary>Visible itself and in all its containers.</summary>
    Public ReadOnly Property IsShown As Boolean
        Get
            Dim v As vp_ViewBase = Me
            While v IsNot Nothing
                If Not v.Visible Then Return False
                v = v.Parent
            End While
            Return True
        End Get
    End Property

    Public Function AsVp_Element() As vp_ViewBase
        Return Me
    End Function

    ''' <summary>The world points that make up the object (before the reset transformation).</summary>
    Protected Overridable Function GetPoints() As IEnumerable(Of vp_Point)
        Return New vp_Point() {}
    End Function

    ''' <summary>A world point after the reset transformation.</summary>
    Public Function WorldPoint(p As vp_Point) As PointF
        Dim a() As PointF = {New PointF(CSng(p.X), CSng(p.Y))}
        If m_world IsNot Nothing Then m_world.TransformPoints(a)
        Return a(0)
    End Function

    Public Function WorldPoint(x As Double, y As Double) As PointF
        Return WorldPoint(New vp_Point(x, y))
    End Function

    ''' <summary>The device position of a world point.</summary>
    Public Function DevicePoint(p As vp_Point) As PointF
        Dim w As PointF = WorldPoint(p)
        Dim d As New PointF(Viewport.DeviceX(w.X), Viewport.DeviceY(w.Y))
        p.XDraw = d.X
        p.YDraw = d.Y
        Return d
    End Function

    ''' <summary>Takes over the viewport's transformation and measures the object again.</summary>
    Public Overridable Sub Reset()
        If Viewport IsNot Nothing AndAlso Viewport.Transformation IsNot Nothing Then
            m_world = Viewport.Transformation.Clone()
        Else
            m_world = Nothing
        End If
        SetBounds()
    End Sub

    Public Overridable Sub SetBounds()
        Dim first As Boolean = True
        Dim minX, minY, maxX, maxY As Single
        For Each p As vp_Point In GetPoints()
            Dim w As PointF = WorldPoint(p)
            If first Then
                minX = w.X : maxX = w.X : minY = w.Y : maxY = w.Y
                first = False
            Else
                minX = Math.Min(minX, w.X) : maxX = Math.Max(maxX, w.X)
                minY = Math.Min(minY, w.Y) : maxY = Math.Max(maxY, w.Y)
            End If
        Next
        If first Then
            m_bounds = RectangleF.Empty
        Else
            m_bounds = RectangleF.FromLTRB(minX, minY, maxX, maxY)
        End If
    End Sub

    Public Overridable Sub Clear()
    End Sub

    Public Overridable Sub Move(dx As Double, dy As Double)
        Move(dx, dy, 0)
    End Sub

    Public Overridable Sub Move(dx As Double, dy As Double, dz As Double)
        For Each p As vp_Point In GetPoints()
            p.X += dx
            p.Y += dy
            p.Z += dz
        Next
        SetBounds()
    End Sub

    ''' <summary>Moves the object so that its bounds start at (x, y).</summary>
    Public Overridable Sub MoveTo(x As Double, y As Double)
        SetBounds()
        Move(x - Bounds.X, y - Bounds.Y)
    End Sub

    ''' <summary>Turns the object about a point by an angle in degrees.</summary>
    Public Overridable Sub Drive(drivePoint As vp_Point, angle As Double)
        For Each p As vp_Point In GetPoints()
            Geo.DrivePoint_DEG(p, drivePoint, angle)
        Next
        SetBounds()
    End Sub

    ''' <summary>Mirrors the object on the line through a point at an angle in degrees.</summary>
    Public Overridable Sub Mirror(point As vp_Point, angle As Double)
        Dim a As Double = angle * Math.PI / 180.0
        Dim c As Double = Math.Cos(2 * a)
        Dim s As Double = Math.Sin(2 * a)
        For Each p As vp_Point In GetPoints()
            Dim x As Double = p.X - point.X
            Dim y As Double = p.Y - point.Y
            p.X = point.X + x * c + y * s
            p.Y = point.Y + x * s - y * c
        Next
        SetBounds()
    End Sub

    ''' <summary>Draws the object into the device Graphics that the viewport has set up.</summary>
    Public Overridable Sub Draw(ByRef g As Graphics)
    End Sub

    ''' <summary>Prints the object into a printer Graphics, fitted into the viewport's Size rectangle.</summary>
    Public Overridable Sub Print(g As Graphics)
        If Viewport Is Nothing Then Return
        Viewport.BeginPrint(g, Bounds)
        Try
            If Visible Then Draw(g)
        Finally
            Viewport.EndPrint(g)
        End Try
    End Sub

    ''' <summary>Writes the object into the DXF file that the viewport is writing.</summary>
    Public Overridable Sub DXF()
    End Sub

    ''' <summary>True when the mouse (device position) is over the object.</summary>
    Public Overridable Function IsMouseOver(ByRef e As MouseEventArgs) As Boolean
        If Viewport Is Nothing Then Return False
        Dim x, y As Double
        Viewport.GetWorldCoordinates(e.X, e.Y, x, y)
        Dim tolerance As Double = 3 / Math.Max(1.0E-06, Viewport.Scale)
        Dim b As RectangleF = Bounds
        Return x >= b.Left - tolerance AndAlso x <= b.Right + tolerance AndAlso y >= b.Top - tolerance AndAlso y <= b.Bottom + tolerance
    End Function

#Region "Drawing helpers"
    Protected Function CreatePen() As Pen
        Return CreatePen(LineColor)
    End Function

    Protected Function CreatePen(color As Color) As Pen
        Dim pen As New Pen(Viewport.OutputColor(color), Viewport.DeviceLineWidth(LineWidth))
        If LineDashPattern IsNot Nothing AndAlso LineDashPattern.Length > 1 Then
            pen.DashPattern = LineDashPattern
        ElseIf LineStyle <> DashStyle.Custom Then
            pen.DashStyle = LineStyle
        End If
        Return pen
    End Function

    Protected Function FillingColor() As Color
        Dim c As Color = FillColor
        If Transparent > 0 AndAlso Transparent < 255 AndAlso c.A > 0 Then c = Color.FromArgb(Transparent, c)
        Return Viewport.OutputColor(c)
    End Function

    Protected Function DevicePoints(points As IList(Of vp_Point)) As PointF()
        Dim a(points.Count - 1) As PointF
        For i As Integer = 0 To points.Count - 1
            a(i) = DevicePoint(points(i))
        Next
        Return a
    End Function

    ''' <summary>The layer this object writes DXF into.</summary>
    Protected Function CurrentDXFLayer() As String
        If Not String.IsNullOrEmpty(DXFLayer) Then Return DXFLayer
        Return Viewport.DXFLayer
    End Function

    Protected Function Writer() As DxfWriter
        Return DxfWriter.Current
    End Function
#End Region

    Public Overridable Sub Dispose() Implements IDisposable.Dispose
    End Sub
End Class
