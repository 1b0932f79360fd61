''' <summary>
''' The drawing area of a 2D picture: it maps world coordinates (y up) to the device
''' of the current output, the screen control (pixels) or a printer Graphics (millimetres), keeps
''' the zoom window and the mouse-over, click and drag registrations of the drawn objects.
''' </summary>
Public Class vp_Viewport
    Implements IMouseOverHandler
    Implements IMouseClickHandler
    Implements IDragHandler

    Public Enum eLongMeasure
        millimeter
        centimeter
        pixel
    End Enum

    Public Enum eTextPortrayal
        Max
        H5
    End Enum

    Public Delegate Function MeasurementConvertDelegate(value As Double) As Double
    Public Delegate Function UnitSymbolDelegate() As String
    Public Delegate Function FormatConvertDelegate(value As Double) As String

    Private m_device As New RectangleF(0, 0, 400, 300)
    Private m_marginLeft As Single = 10
    Private m_marginTop As Single = 10
    Private m_view As RectangleF = RectangleF.Empty
    Private m_scale As Double = 1
    Private m_originX As Double
    Private m_originY As Double
    Private m_printing As Boolean
    Private m_pointsPerDevice As Double = 96.0 / 72.0
    Private m_textScale As Single = 1
    Private m_lineScale As Single = 1
    Private m_savedState As GraphicsState
    Private m_savedUnit As GraphicsUnit

    Private ReadOnly m_mouseOver As New List(Of IMouseOver)
    Private ReadOnly m_mouseClick As New List(Of IMouseClick)
    Private ReadOnly m_dragables As New List(Of IDragable)
    Private ReadOnly m_overObservers As New List(Of IMouseOverObserver)
    Private ReadOnly m_clickObservers As New List(Of IMouseClickObserver)
    Private ReadOnly m_subTransformationAeras As New List(Of vp_ViewBase)

    Public Sub New()
    End Sub

#Region "Settings"
    Public Property PrinterMeasure As eLongMeasure = eLongMeasure.millimeter
    Public Property SecondaryLMeasure As eLongMeasure = eLongMeasure.millimeter
    Public Property SecondaryLMeasure_Str As String = String.Empty
    Public Property TextPortrayal As eTextPortrayal = eTextPortrayal.Max
    Public Property DXFLayer As String = "0"
    Public Property MeasurementConverter As MeasurementConvertDelegate
    Public Property UnitSymbol As UnitSymbolDelegate
    Public Property FormatConverter As FormatConvertDelegate
    Public Property ColorBlackWhite As Boolean
    Public Property OptimizedForFax As Boolean
    Public Property Font As Font = New Font("Arial", 8.0F)
    Public Property Enabled As Boolean = True
    ''' <summary>The control that shows the picture; Nothing while printing.</summary>
    Public Property Cover As Control
    ''' <summary>Set when a dragged opening is dropped, before the model is drawn anew; the zoom window stays as it is and later drags go on.</summary>
    Public Property IsFrozen As Boolean
    ''' <summary>While set, Reset of the objects leaves the zoom window alone.</summary>
    Public Property MinMaxXYLocked As Boolean
    ''' <summary>A transformation that objects take over into their drawing when they are reset.</summary>
    Public Property Transformation As Matrix
    ''' <summary>The picture that the screen shows.</summary>
    Public Property Picture As vp_Picture

    Public ReadOnly Property SubTransformationAeras As List(Of vp_ViewBase)
        Get
            Return m_subTransformationAeras
        End Get
    End Property

    Public ReadOnly Property IsPrinting As Boolean
        Get
            Return m_printing
        End Get
    End Property

    ''' <summary>The world rectangle the device shows.</summary>
    Public ReadOnly Property View As RectangleF
        Get
            Return m_view
        End Get
    End Property

    Public ReadOnly Property Scale As Double
        Get
            Return m_scale
        End Get
    End Property
#End Region

#Region "Mapping"
    ''' <summary>Sets the device rectangle: pixels of the control, or millimetres on the page.</summary>
    Public Sub Size(left As Single, top As Single, width As Single, height As Single, refresh As Boolean)
        m_device = New RectangleF(left, top, width, height)
        If refresh Then Me.Refresh()
    End Sub

    Public Sub SetMargin(left As Single, top As Single)
        m_marginLeft = left
        m_marginTop = top
    End Sub

    ''' <summary>Forgets the zoom window; the next output fits the whole drawing again.</summary>
    Public Sub Reset()
        m_view = RectangleF.Empty
    End Sub

    ''' <summary>Shows the whole picture.</summary>
    Public Sub ZoomAll()
        If Picture IsNot Nothing Then
            SetView(Picture.Bounds)
        Else
            m_view = RectangleF.Empty
        End If
        Refresh()
    End Sub

    ''' <summary>Zooms by a factor about a device point.</summary>
    Public Sub Zoom(factor As Double, deviceX As Single, deviceY As Single)
        If m_view.IsEmpty Then Return
        Dim wx, wy As Double
        GetWorldCoordinates(deviceX, deviceY, wx, wy)
        Dim w As Double = m_view.Width / factor
        Dim h As Double = m_view.Height / factor
        Dim fx As Double = (wx - m_view.X) / m_view.Width
        Dim fy As Double = (wy - m_view.Y) / m_view.Height
        m_view = New RectangleF(CSng(wx - fx * w), CSng(wy - fy * h), CSng(w), CSng(h))
        UpdateMapping(False)
        Refresh()
    End Sub

    ''' <summary>Shifts the shown window by a distance in device units.</summary>
    Public Sub Pan(deviceDx As Single, deviceDy As Single)
        If m_view.IsEmpty OrElse m_scale = 0 Then Return
        m_view.Offset(CSng(-deviceDx / m_scale), CSng(deviceDy / m_scale))
        UpdateMapping(False)
        Refresh()
    End Sub

    Public Sub SetView(world As RectangleF)
        If world.Width <= 0 AndAlso world.Height <= 0 Then
            m_view = RectangleF.Empty
        Else
            m_view = world
        End If
        UpdateMapping(False)
    End Sub

    Private Sub UpdateMapping(alignTopLeft As Boolean)
        Dim w As Double = Math.Max(1.0E-06, m_device.Width - 2 * m_marginLeft)
        Dim h As Double = Math.Max(1.0E-06, m_device.Height - 2 * m_marginTop)
        If alignTopLeft Then
            w = Math.Max(1.0E-06, m_device.Width - m_marginLeft)
            h = Math.Max(1.0E-06, m_device.Height - m_marginTop)
        End If
        Dim vw As Double = Math.Max(1.0E-06, m_view.Width)
        Dim vh As Double = Math.Max(1.0E-06, m_view.Height)
        m_scale = Math.Min(w / vw, h / vh)
        If m_view.Width <= 0 Then m_scale = h / vh
        If m_view.Height <= 0 Then m_scale = w / vw
        If alignTopLeft Then
            m_originX = m_device.Left + m_marginLeft - m_view.X * m_scale
            m_originY = m_device.Top + m_marginTop + m_view.Bottom * m_scale
        Else
            m_originX = m_device.Left + m_marginLeft + (w - vw * m_scale) / 2 - m_view.X * m_scale
            m_originY = m_device.Top + m_marginTop + (h - vh * m_scale) / 2 + m_view.Bottom * m_scale
        End If
    End Sub

    ''' <summary>Device x of a world x.</summary>
    Public Function DeviceX(x As Double) As Single
        Return CSng(m_originX + x * m_scale)
    End Function

    Public Function DeviceY(y As Double) As Single
        Return CSng(m_originY - y * m_scale)
    End Function

    ''' <summary>A world length in device units.</summary>
    Public Function DeviceLength(length As Double) As Single
        Return CSng(length * m_scale)
    End Function

    ''' <summary>Sets XDraw and YDraw of a point to its device position.</summary>
    Public Sub TransformPoint(p As vp_Point)
        p.XDraw = DeviceX(p.X)
        p.YDraw = DeviceY(p.Y)
    End Sub

    Public Sub GetWorldCoordinates(x As Single, y As Single, ByRef wx As Double, ByRef wy As Double)
        wx = X_phys(x)
        wy = Y_phys(y)
    End Sub

    ''' <summary>World x of a device x.</summary>
    Public Function X_phys(x As Single) As Double
        If m_scale = 0 Then Return 0
        Return (x - m_originX) / m_scale
    End Function

    Public Function Y_phys(y As Single) As Double
        If m_scale = 0 Then Return 0
        Return (m_originY - y) / m_scale
    End Function
#End Region

#Region "Output"
    ''' <summary>Redraws the control that shows the picture.</summary>
    Public Sub Refresh()
        If Cover IsNot Nothing AndAlso Not Cover.IsDisposed Then Cover.Invalidate()
    End Sub

    ''' <summary>Starts screen output into a control's Graphics of the given pixel size.</summary>
    Friend Sub BeginScreen(g As Graphics, clientSize As Size)
        m_printing = False
        m_device = New RectangleF(0, 0, clientSize.Width, clientSize.Height)
        If m_view.IsEmpty AndAlso Picture IsNot Nothing Then m_view = Picture.Bounds
        UpdateMapping(False)
        m_pointsPerDevice = g.DpiY / 72.0
        g.SmoothingMode = SmoothingMode.AntiAlias
    End Sub

    ''' <summary>
    ''' Starts output into a printer Graphics: the device rectangle set by Size is in millimetres.
    ''' The page unit is turned into a world transform, as libgdiplus places text right only so.
    ''' Its printer surface (which shows no visible area) takes a text's size through that transform
    ''' in points, not in device pixels (its translation stays in device pixels): there a text is
    ''' scaled by TextScale at its point and its font is sized in points. A pen width in device pixels
    ''' is taken there in points as well: DeviceLineWidth scales it by 72 / dpi.
    ''' </summary>
    Friend Sub BeginPrint(g As Graphics, bounds As RectangleF)
        m_printing = True
        m_savedState = g.Save()
        m_savedUnit = g.PageUnit
        Dim visible As RectangleF = g.VisibleClipBounds
        Dim pagePerMm As Double = PageUnitsPerMillimeter(g)
        Dim m As Matrix = g.Transform
        Dim pxPerPage As Double = g.DpiX / (pagePerMm * 25.4)
        m.Scale(CSng(pagePerMm), CSng(pagePerMm), MatrixOrder.Prepend)
        m.Multiply(New Matrix(CSng(pxPerPage), 0, 0, CSng(pxPerPage), 0, 0), MatrixOrder.Append)
        g.PageUnit = GraphicsUnit.Pixel
        g.PageScale = 1
        g.Transform = m
        If m_view.IsEmpty Then m_view = bounds
        UpdateMapping(True)
        m_pointsPerDevice = 25.4 / 72.0
        If visible.Width <= 0 OrElse visible.Height <= 0 Then
            m_pointsPerDevice = 1
            m_textScale = CSng(25.4 / g.DpiY)
            m_lineScale = CSng(72 / g.DpiY)
        End If
        g.SmoothingMode = SmoothingMode.AntiAlias
    End Sub

    Friend Sub EndPrint(g As Graphics)
        g.Restore(m_savedState)
        m_printing = False
        m_textScale = 1
        m_lineScale = 1
    End Sub

    Private Shared Function PageUnitsPerMillimeter(g As Graphics) As Double
        Select Case g.PageUnit
            Case GraphicsUnit.Millimeter : Return 1.0 / g.PageScale
            Case GraphicsUnit.Inch : Return 1.0 / 25.4 / g.PageScale
            Case GraphicsUnit.Point : Return 72.0 / 25.4 / g.PageScale
            Case GraphicsUnit.Document : Return 300.0 / 25.4 / g.PageScale
            Case GraphicsUnit.Display : Return 100.0 / 25.4 / g.PageScale
            Case Else : Return g.DpiX / 25.4
        End Select
    End Function

    ''' <summary>A font sized in device units for the current output.</summary>
    Public Function DeviceFont(font As Font) As Font
        If font Is Nothing Then font = Me.Font
        Return New Font(font.FontFamily, CSng(font.SizeInPoints * m_pointsPerDevice), font.Style, GraphicsUnit.World)
    End Function

    ''' <summary>The scale a text takes at its point for the current output: 1 but on libgdiplus' printer surface (see BeginPrint).</summary>
    Friend ReadOnly Property TextScale As Single
        Get
            Return m_textScale
        End Get
    End Property

    ''' <summary>A pen width in device units.</summary>
    Public Function DeviceLineWidth(width As cLineWith) As Single
        If width Is Nothing Then width = New cLineWith()
        Return If(m_printing, width.Printer * m_lineScale, width.Screen)
    End Function

    ''' <summary>The colour as output shows it: grey values for black and white printing.</summary>
    Public Function OutputColor(c As Color) As Color
        If Not ColorBlackWhite OrElse c.A = 0 Then Return c
        Dim l As Integer = CInt(c.R * 0.3 + c.G * 0.59 + c.B * 0.11)
        Return Color.FromArgb(c.A, l, l, l)
    End Function
#End Region

#Region "Drag, mouse over and click"
    Public Sub MouseDragAdd(item As IDragable)
        If Not m_dragables.Contains(item) Then m_dragables.Add(item)
    End Sub

    Public Sub MouseDragRemove(item As IDragable)
        m_dragables.Remove(item)
    End Sub

    Private Sub DragAdd(item As IDragable) Implements IDragHandler.Add
        MouseDragAdd(item)
    End Sub

    Private Sub DragRemove(item As IDragable) Implements IDragHandler.Remove
        MouseDragRemove(item)
    End Sub

    Private Sub OverAdd(item As IMouseOver) Implements IMouseOverHandler.Add
        If Not m_mouseOver.Contains(item) Then m_mouseOver.Add(item)
    End Sub

    Private Sub OverRemove(item As IMouseOver) Implements IMouseOverHandler.Remove
        m_mouseOver.Remove(item)
    End Sub

    Private Sub OverAttach(observer As IMouseOverObserver) Implements IMouseOverHandler.Attach
        If Not m_overObservers.Contains(observer) Then m_overObservers.Add(observer)
    End Sub

    Private Sub OverDetach(observer As IMouseOverObserver) Implements IMouseOverHandler.Detach
        m_overObservers.Remove(observer)
    End Sub

    Private Sub ClickAdd(item As IMouseClick) Implements IMouseClickHandler.Add
        If Not m_mouseClick.Contains(item) Then m_mouseClick.Add(item)
    End Sub

    Private Sub ClickRemove(item As IMouseClick) Implements IMouseClickHandler.Remove
        m_mouseClick.Remove(item)
    End Sub

    Private Sub ClickAttach(observer As IMouseClickObserver) Implements IMouseClickHandler.Attach
        If Not m_clickObservers.Contains(observer) Then m_clickObservers.Add(observer)
    End Sub

    Private Sub ClickDetach(observer As IMouseClickObserver) Implements IMouseClickHandler.Detach
        m_clickObservers.Remove(observer)
    End Sub

    Private Shared Function IsShown(item As Object) As Boolean
        Dim v As vp_ViewBase = TryCast(item, vp_ViewBase)
        Return v Is Nothing OrElse v.IsShown
    End Function

    ''' <summary>The registered mouse-over object under the mouse, Nothing if none.</summary>
    Public Function FindMouseOver(e As MouseEventArgs) As IMouseOver
        For i As Integer = m_mouseOver.Count - 1 To 0 Step -1
            Dim item As IMouseOver = m_mouseOver(i)
            If item.allowMouseOver AndAlso IsShown(item) AndAlso item.MouseOver(e) Then Return item
        Next
        Return Nothing
    End Function

    Public Function FindMouseClick(e As MouseEventArgs) As IMouseClick
        For i As Integer = m_mouseClick.Count - 1 To 0 Step -1
            Dim item As IMouseClick = m_mouseClick(i)
            Dim over As IMouseOver = TryCast(item, IMouseOver)
            Dim hit As Boolean
            If over IsNot Nothing Then
                hit = over.MouseOver(e)
            Else
                Dim v As vp_ViewBase = TryCast(item, vp_ViewBase)
                hit = v IsNot Nothing AndAlso v.IsMouseOver(e)
            End If
            If item.allowMouseClick AndAlso IsShown(item) AndAlso hit Then Return item
        Next
        Return Nothing
    End Function

    Public Function FindDragable(e As MouseEventArgs) As IDragable
        For i As Integer = m_dragables.Count - 1 To 0 Step -1
            If IsShown(m_dragables(i)) AndAlso m_dragables(i).IsMouseOver(e) Then Return m_dragables(i)
        Next
        Return Nothing
    End Function

    Friend Sub RaiseMouseOverChanged(sender As Object, item As IMouseOver)
        For Each o As IMouseOverObserver In m_overObservers.ToArray()
            o.MouseOverChanged(sender, New MouseOverEventArgs(item))
        Next
    End Sub

    Friend Sub RaiseMouseClick(sender As Object, e As MouseEventArgs, item As IMouseClick)
        For Each o As IMouseClickObserver In m_clickObservers.ToArray()
            o.MouseClick(sender, New MouseClickEventArgs(e.Button, e.X, e.Y, item))
        Next
    End Sub
#End Region

End Class
