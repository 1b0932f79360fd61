''' <summary>
''' The view of a 2D picture: a picture box with a tool strip (zoom, measuring, copy, font size) and
''' a status strip. The mouse zooms (wheel), pans (middle button or left button on empty space),
''' drags the registered objects, opens the value of an editable dimension for input (left click),
''' and reports mouse-over objects and right clicks to the observers of the viewport.
''' The form is made to be hosted in another window (TopLevel off).
''' </summary>
Public Class frmViewEdit2D
    Inherits Form

    Protected WithEvents ToolStripContainer1 As ToolStripContainer
    Protected WithEvents ViewBox As PictureBox
    Protected WithEvents StatusStrip1 As StatusStrip
    Protected WithEvents ToolStripStatusLabel1 As ToolStripStatusLabel
    Protected WithEvents ToolStripStatusLabel2 As ToolStripStatusLabel
    Protected WithEvents ViewToolStrip As ToolStrip
    Private WithEvents m_editBox As TextBox
    Private m_editCaption As Label

    ''' <summary>
    ''' The picture the view shows. The Picture setter binds its viewport to ViewBox, and every
    ''' mouse handler returns at once while it is Nothing.
    ''' </summary>
    Private m_picture As vp_Picture
    ''' <summary>
    ''' The object being dragged from a left MouseDown until the next left MouseUp. While it is set,
    ''' MouseMove hands each move to it and Paint draws no highlight.
    ''' </summary>
    Private m_drag As IDragable
    ''' <summary>
    ''' The last mouse position of a pan. A middle press sets it, and so does a left press that hits
    ''' nothing else; any MouseUp clears it.
    ''' </summary>
    Private m_panStart As Point?
    ''' <summary>
    ''' The object last found under the mouse. MouseMove raises the viewport's change notice only
    ''' when this reference changes.
    ''' </summary>
    Private m_over As IMouseOver
    Private m_editing As IEditable

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        ToolStripContainer1 = New ToolStripContainer()
        ViewBox = New PictureBox()
        StatusStrip1 = New StatusStrip()
        ToolStripStatusLabel1 = New ToolStripStatusLabel()
        ToolStripStatusLabel2 = New ToolStripStatusLabel()
        ViewToolStrip = New ToolStrip()
        m_editBox = New TextBox()
        m_editCaption = New Label()

        ViewBox.Dock = DockStyle.Fill
        ViewBox.BackColor = Color.White
        ViewBox.TabStop = True
        ToolStripContainer1.Dock = DockStyle.Fill
        ToolStripContainer1.ContentPanel.Controls.Add(ViewBox)

        For Each c As String() In New String()() {
                New String() {"ZoomAll", "Zoom all"}, New String() {"ZoomPlus", "Zoom +"}, New String() {"ZoomMinus", "Zoom -"},
                New String() {"Measuring", "Measure"}, New String() {"Copy", "Copy"},
                New String() {"FontPlus", "A+"}, New String() {"FontMinus", "A-"}}
            Dim command As String = c(0)
            Dim b As New ToolStripButton(c(1)) With {.Name = command & "ToolStripButton", .Tag = command, .DisplayStyle = ToolStripItemDisplayStyle.Text}
            ViewToolStrip.Items.Add(b)
        Next
        ToolStripContainer1.TopToolStripPanel.Controls.Add(ViewToolStrip)

        StatusStrip1.Items.Add(ToolStripStatusLabel1)
        StatusStrip1.Items.Add(ToolStripStatusLabel2)
        ToolStripContainer1.BottomToolStripPanel.Controls.Add(StatusStrip1)

        m_editBox.Visible = False
        m_editCaption.Visible = False
        m_editCaption.AutoSize = True
        m_editCaption.BackColor = Color.LightYellow
        ViewBox.Controls.Add(m_editBox)
        ViewBox.Controls.Add(m_editCaption)

        Controls.Add(ToolStripContainer1)
        TopLevel = False
        FormBorderStyle = FormBorderStyle.None
        Dock = DockStyle.Fill
        ClientSize = New Size(600, 450)
    End Sub

#Region "Properties"
    Public Overridable Property Picture As vp_Picture
        Get
            Return m_picture
        End Get
        Set(value As vp_Picture)
            ' The old viewport is detached only while its cover is still this picture box, so a
            ' viewport that another view has taken over keeps its cover.
            If m_picture IsNot Nothing AndAlso m_picture.Viewport IsNot Nothing AndAlso m_picture.Viewport.Cover Is ViewBox Then
                m_picture.Viewport.Cover = Nothing
            End If
            m_picture = value
            If m_picture IsNot Nothing AndAlso m_picture.Viewport IsNot Nothing Then
                m_picture.Viewport.Cover = ViewBox
                ' The viewport gets the current client size at once, because ViewBox_Resize only
                ' does this on the next resize.
                m_picture.Viewport.Size(0, 0, ViewBox.ClientSize.Width, ViewBox.ClientSize.Height, False)
            End If
            ViewBox.Invalidate()
        End Set
    End Property

    ''' <summary>The printer settings of the view (SellaVia.Print_PHYSICAL).</summary>
    Public Property Printer As Object
    Public Property EditController As IEditController
    ''' <summary>When set, the picture box takes the focus as soon as the mouse enters it.</summary>
    Public Property AutoFocus As Boolean = True
    Public Property ShowCoverOnly As Boolean

    Public ReadOnly Property PictureBox As PictureBox
        Get
            Return ViewBox
        End Get
    End Property

    ''' <summary>The object under the mouse, Nothing if none.</summary>
    Public ReadOnly Property MouseOverObject As IMouseOver
        Get
            Return m_over
        End Get
    End Property

    ''' <summary>The text of the message field of the status strip.</summary>
    Public ReadOnly Property StatusText As String
        Get
            Return ToolStripStatusLabel2.Text
        End Get
    End Property
#End Region

#Region "Commands"
    ''' <summary>
    ''' The commands are the Tag strings of the tool strip buttons. Each one needs a picture, and
    ''' any other parameter, Nothing included, is refused.
    ''' </summary>
    Public Overridable Function CanExecute(parameter As Object) As Boolean
        If parameter Is Nothing Then Return False
        Select Case parameter.ToString()
            Case "ZoomAll", "ZoomPlus", "ZoomMinus", "Measuring", "Copy", "FontPlus", "FontMinus"
                Return m_picture IsNot Nothing
        End Select
        Return False
    End Function

    Public Overridable Sub Execute(parameter As Object)
        If m_picture Is Nothing OrElse parameter Is Nothing Then Return
        Dim vp As vp_Viewport = m_picture.Viewport
        Select Case parameter.ToString()
            Case "ZoomAll"
                vp.ZoomAll()
            Case "ZoomPlus"
                ' Zooms about the centre of the picture box. Because 1.25 × 0.8 = 1, Zoom +
                ' followed by Zoom - returns to the same scale.
                vp.Zoom(1.25, ViewBox.ClientSize.Width / 2.0F, ViewBox.ClientSize.Height / 2.0F)
            Case "ZoomMinus"
                vp.Zoom(0.8, ViewBox.ClientSize.Width / 2.0F, ViewBox.ClientSize.Height / 2.0F)
            Case "Measuring"
                ' Clears the last result. ViewBox_MouseDown writes the new distance here once the
                ' second point is clicked.
                ToolStripStatusLabel2.Text = String.Empty
                m_picture.MeasureDistance.Start()
            Case "Copy"
                Clipboard.SetImage(GetImage())
            Case "FontPlus"
                vp.Font = New Font(vp.Font.FontFamily, vp.Font.SizeInPoints + 1, vp.Font.Style)
                vp.Refresh()
            Case "FontMinus"
                ' The size never goes below 4 points: at 5 pt A- gives 4 pt, and at 4 pt it stays
                ' at 4 pt. A+ has no upper limit.
                vp.Font = New Font(vp.Font.FontFamily, Math.Max(4, vp.Font.SizeInPoints - 1), vp.Font.Style)
                vp.Refresh()
        End Select
    End Sub

    Private Sub ViewToolStrip_ItemClicked(sender As Object, e As ToolStripItemClickedEventArgs) Handles ViewToolStrip.ItemClicked
        ' Items without a Tag are not commands and are ignored.
        If e.ClickedItem.Tag IsNot Nothing Then Execute(e.ClickedItem.Tag)
    End Sub

    ''' <summary>The name a saved or exported drawing gets.</summary>
    Protected Overridable Function GetFileName() As String
        Return "Picture"
    End Function

    ''' <summary>The view as a bitmap of the picture box's size.</summary>
    Public Function GetImage() As Bitmap
        ' Width and height are at least 1 because a Bitmap cannot be made with a zero size, and
        ' the client size can be zero when the host collapses the view.
        Dim w As Integer = Math.Max(1, ViewBox.ClientSize.Width)
        Dim h As Integer = Math.Max(1, ViewBox.ClientSize.Height)
        Dim bmp As New Bitmap(w, h)
        Using g As Graphics = Graphics.FromImage(bmp)
            ' The image is painted through the same routine as the screen, so the copy shows the
            ' highlight and the measuring line as they appear there.
            Paint(g, New Size(w, h))
        End Using
        Return bmp
    End Function
#End Region

#Region "Tool strips"
    ''' <summary>
    ''' Holds each item whose ItemClicked has been raised but whose Click handler has not yet seen
    ''' that click.
    ''' </summary>
    Private ReadOnly m_itemClicked As New HashSet(Of ToolStripItem)

    ''' <summary>
    ''' Once the form (and a derived form) has placed its tool strips, every button click reaches
    ''' the strip's ItemClicked, also a click made by PerformClick: Mono's PerformClick raises
    ''' only the item's Click. A click whose ItemClicked was already raised is not raised again.
    ''' </summary>
    Protected Overrides Sub OnLoad(e As EventArgs)
        MyBase.OnLoad(e)
        ' ToList collects the strips before any handler is added. Only the items present at load
        ' time get the Click bridge.
        For Each strip As ToolStrip In ToolStrips(Me).ToList()
            ' Marks the item, so its Click handler below knows that ItemClicked was already raised
            ' for this click.
            AddHandler strip.ItemClicked, Sub(sender, args) m_itemClicked.Add(args.ClickedItem)
            For Each item As ToolStripItem In strip.Items
                Dim owner As ToolStrip = strip
                Dim clicked As ToolStripItem = item
                AddHandler item.Click, Sub(sender, args)
                                           ' If ItemClicked already ran, the mark is removed and
                                           ' nothing more happens. Otherwise ItemClicked is raised
                                           ' through the strip's protected OnItemClicked, whose
                                           ' handler above marks the item, and the Remove after it
                                           ' clears the mark so the next click starts unmarked.
                                           If m_itemClicked.Remove(clicked) Then Return
                                           GetType(ToolStrip).GetMethod("OnItemClicked", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(owner, {New ToolStripItemClickedEventArgs(clicked)})
                                           m_itemClicked.Remove(clicked)
                                       End Sub
            Next
        Next
    End Sub

    Private Shared Iterator Function ToolStrips(parent As Control) As IEnumerable(Of ToolStrip)
        For Each c As Control In parent.Controls
            ' StatusStrip derives from ToolStrip and is skipped. The search goes down the whole
            ' control tree, so strips in the container's panels are found too.
            If TypeOf c Is ToolStrip AndAlso Not TypeOf c Is StatusStrip Then Yield DirectCast(c, ToolStrip)
            For Each inner As ToolStrip In ToolStrips(c)
                Yield inner
            Next
        Next
    End Function
#End Region

#Region "Painting"
    Private Overloads Sub Paint(g As Graphics, size As Size)
        If m_picture Is Nothing Then
            g.Clear(ViewBox.BackColor)
            Return
        End If
        m_picture.DrawScreen(g, size)
        If m_over IsNot Nothing AndAlso m_over.allowHightlighting AndAlso m_drag Is Nothing Then
            m_over.SetHightLighting(g, True)
        End If
        Dim m As MeasureDistance = m_picture.MeasureDistance
        ' While measuring after the first click, a red line runs from the first point, turned into
        ' device pixels, to the present cursor position.
        If m.IsActive AndAlso m.FirstPoint IsNot Nothing Then
            Dim vp As vp_Viewport = m_picture.Viewport
            Dim p As Point = ViewBox.PointToClient(Cursor.Position)
            g.DrawLine(Pens.Red, vp.DeviceX(m.FirstPoint.X), vp.DeviceY(m.FirstPoint.Y), p.X, p.Y)
        End If
    End Sub

    Private Sub ViewBox_Paint(sender As Object, e As PaintEventArgs) Handles ViewBox.Paint
        Paint(e.Graphics, ViewBox.ClientSize)
    End Sub

    Private Sub ViewBox_Resize(sender As Object, e As EventArgs) Handles ViewBox.Resize
        If m_picture IsNot Nothing Then
            m_picture.Viewport.Size(0, 0, ViewBox.ClientSize.Width, ViewBox.ClientSize.Height, False)
        End If
        ViewBox.Invalidate()
    End Sub
#End Region

#Region "Mouse"
    Private Sub ViewBox_MouseEnter(sender As Object, e As EventArgs) Handles ViewBox.MouseEnter
        If AutoFocus Then ViewBox.Focus()
    End Sub

    Private Sub ViewBox_MouseWheel(sender As Object, e As MouseEventArgs) Handles ViewBox.MouseWheel
        If m_picture Is Nothing Then Return
        ' Wheel up enlarges by 1.2 about the cursor and wheel down shrinks by 1/1.2, so one notch
        ' each way returns to the same scale.
        m_picture.Viewport.Zoom(If(e.Delta > 0, 1.2, 1 / 1.2), e.X, e.Y)
    End Sub

    Private Sub ViewBox_MouseDown(sender As Object, e As MouseEventArgs) Handles ViewBox.MouseDown
        If m_picture Is Nothing Then Return
        Dim vp As vp_Viewport = m_picture.Viewport
        If e.Button = MouseButtons.Middle Then
            m_panStart = e.Location
            Return
        End If
        ' Right presses stop here; right clicks are handled in MouseUp.
        If e.Button <> MouseButtons.Left Then Return
        ' A left press anywhere closes an open input without writing its text.
        EndEdit()
        ' Measuring takes precedence over dragging, editing and panning. The press becomes a
        ' measuring point, and only the second point produces a distance.
        If m_picture.MeasureDistance.IsActive Then
            Dim x, y As Double
            vp.GetWorldCoordinates(e.X, e.Y, x, y)
            If m_picture.MeasureDistance.AddPoint(x, y) Then
                ToolStripStatusLabel2.Text = FormatDistance(m_picture.MeasureDistance.Distance)
            End If
            ViewBox.Invalidate()
            Return
        End If
        ' The remaining cases are tried in this order: a draggable object, then an editable
        ' dimension (only with an edit controller), then panning on empty space.
        m_drag = vp.FindDragable(e)
        If m_drag IsNot Nothing Then Return
        Dim over As IMouseOver = vp.FindMouseOver(e)
        Dim editable As vp_DimensionalObject = TryCast(over, vp_DimensionalObject)
        If editable IsNot Nothing AndAlso editable.allowEdit AndAlso EditController IsNot Nothing Then
            BeginEdit(editable, e.Location)
            Return
        End If
        m_panStart = e.Location
    End Sub

    Private Sub ViewBox_MouseMove(sender As Object, e As MouseEventArgs) Handles ViewBox.MouseMove
        If m_picture Is Nothing Then Return
        Dim vp As vp_Viewport = m_picture.Viewport
        If m_drag IsNot Nothing Then
            m_drag.OnMouseMove(Me, New MouseDragArgs(e.X, e.Y))
            Return
        End If
        If m_panStart.HasValue Then
            ' Pans by the move since the last event and then moves the start, so each event pans
            ' only by its increment: going from (100, 50) to (110, 45) pans by (10, -5).
            vp.Pan(e.X - m_panStart.Value.X, e.Y - m_panStart.Value.Y)
            m_panStart = e.Location
            Return
        End If
        ' Repaints while measuring so the line to the cursor follows the mouse.
        If m_picture.MeasureDistance.IsActive Then ViewBox.Invalidate()
        Dim over As IMouseOver = vp.FindMouseOver(e)
        ' References are compared, so moving within the same object raises no notice and causes no
        ' repaint.
        If over IsNot m_over Then
            m_over = over
            vp.RaiseMouseOverChanged(Me, over)
            ViewBox.Invalidate()
        End If
    End Sub

    Private Sub ViewBox_MouseUp(sender As Object, e As MouseEventArgs) Handles ViewBox.MouseUp
        If m_picture Is Nothing Then Return
        If m_drag IsNot Nothing AndAlso e.Button = MouseButtons.Left Then
            ' m_drag is cleared before release is called, so MouseMove and Paint no longer treat
            ' the object as dragged.
            Dim d As IDragable = m_drag
            m_drag = Nothing
            d.release()
            ViewBox.Invalidate()
        End If
        m_panStart = Nothing
        If e.Button = MouseButtons.Right Then
            ' Right clicks go to the viewport's observers together with the object found under the
            ' mouse.
            m_picture.Viewport.RaiseMouseClick(Me, e, m_picture.Viewport.FindMouseClick(e))
        End If
    End Sub

    ''' <summary>
    ''' Uses the same chain as the dimension text: the converter, then the formatter or rounding to
    ''' two places, then the unit symbol. With no delegates, 12.3456 gives "12.35".
    ''' </summary>
    Private Function FormatDistance(distance As Double) As String
        Dim vp As vp_Viewport = m_picture.Viewport
        Dim v As Double = distance
        If vp.MeasurementConverter IsNot Nothing Then v = vp.MeasurementConverter(v)
        Dim s As String = If(vp.FormatConverter IsNot Nothing, vp.FormatConverter(v), Math.Round(v, 2).ToString())
        If vp.UnitSymbol IsNot Nothing Then s &= " " & vp.UnitSymbol.Invoke()
        Return s
    End Function
#End Region

#Region "Editing"
    ''' <summary>Opens the value of an editable dimension for input at a point of the picture box.</summary>
    Public Sub BeginEdit(item As vp_DimensionalObject, location As Point)
        If EditController Is Nothing Then Return
        m_editing = item
        ' The controller is bound to the dimension by its ID and Tag. The caption, unit and value
        ' all come from it after this call.
        EditController.Init(item.ID, item.Tag)
        m_editCaption.Text = EditController.GetCaption() & " [" & EditController.GetUnitSymbol() & "]"
        ' The caption stands 20 pixels above the click but not above the top edge: a click at y =
        ' 12 puts it at y = 0.
        m_editCaption.Location = New Point(location.X, Math.Max(0, location.Y - 20))
        m_editBox.Text = EditController.GetValue()
        m_editBox.Location = location
        m_editCaption.Visible = True
        m_editBox.Visible = True
        ' Focus moves to the box so Enter and Escape reach m_editBox_KeyDown. SelectAll lets
        ' typing replace the old value.
        m_editBox.Focus()
        m_editBox.SelectAll()
    End Sub

    ''' <summary>
    ''' Writes a value through the edit controller. A value it refuses keeps the input open and
    ''' shows the controller's message. Returns True when the value was taken.
    ''' </summary>
    Public Function CommitEdit(value As String) As Boolean
        If m_editing Is Nothing OrElse EditController Is Nothing Then Return False
        ' A value counts as taken only when SetValue returns True and the controller then reports
        ' no error.
        If EditController.SetValue(value) AndAlso Not EditController.HasError Then
            ToolStripStatusLabel2.Text = String.Empty
            EndEdit()
            Return True
        End If
        ToolStripStatusLabel2.Text = EditController.Message
        ' When the value is refused, the box stays open with the typed text, and the caption shows
        ' the message instead of the field name.
        m_editCaption.Text = EditController.Message
        Return False
    End Function

    Public Sub EndEdit()
        ' Closes without writing. m_editing returns to Nothing, so CommitEdit returns False until
        ' the next BeginEdit.
        m_editing = Nothing
        m_editBox.Visible = False
        m_editCaption.Visible = False
    End Sub

    Private Sub m_editBox_KeyDown(sender As Object, e As KeyEventArgs) Handles m_editBox.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' SuppressKeyPress keeps the key from reaching the text box as a character.
            e.SuppressKeyPress = True
            CommitEdit(m_editBox.Text)
        ElseIf e.KeyCode = Keys.Escape Then
            e.SuppressKeyPress = True
            EndEdit()
        End If
    End Sub
#End Region

End Class
