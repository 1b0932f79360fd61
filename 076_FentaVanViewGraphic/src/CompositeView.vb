''' <summary>A window of its own that shows the whole picture fitted into it.</summary>
Public Class CompositeView
    Inherits Form

    Private ReadOnly m_box As New PictureBox()
    Private m_picture As vp_Picture

    Public Sub New()
        Text = "Composite"
        ClientSize = New Size(500, 400)
        m_box.Dock = DockStyle.Fill
        m_box.BackColor = Color.White
        Controls.Add(m_box)
        AddHandler m_box.Paint, AddressOf Box_Paint
        AddHandler m_box.Resize, Sub() m_box.Invalidate()
    End Sub

    Public ReadOnly Property Picture As vp_Picture
        Get
            Return m_picture
        End Get
    End Property

    ''' <summary>Shows the picture.</summary>
    Public Sub Display(picture As vp_Picture)
        If IsDisposed Then Throw New ObjectDisposedException(Name)
        m_picture = picture
        If Not Visible Then Show()
        m_box.Invalidate()
    End Sub

    ''' <summary>Draws the whole picture into a Graphics of the given size, keeping the main view's window.</summary>
    Public Sub DrawInto(g As Graphics, size As Size)
        If m_picture Is Nothing Then Return
        Dim vp As vp_Viewport = m_picture.Viewport
        Dim view As RectangleF = vp.View
        vp.SetView(m_picture.Bounds)
        Try
            m_picture.DrawScreen(g, size)
        Finally
            vp.SetView(view)
        End Try
    End Sub

    Private Sub Box_Paint(sender As Object, e As PaintEventArgs)
        DrawInto(e.Graphics, m_box.ClientSize)
    End Sub
End Class

''' <summary>The axes symbol of a view: two arrows at a point with their labels.</summary>
Public Class CoordinateSystem
    Public Sub New(origin As Point, size As Point, lineWidth As Integer, labelX As String, labelY As String)
        Me.Origin = origin
        Me.Size = size
        Me.LineWidth = lineWidth
        Me.LabelX = labelX
        Me.LabelY = labelY
    End Sub

    Public ReadOnly Property Origin As Point
    Public ReadOnly Property Size As Point
    Public ReadOnly Property LineWidth As Integer
    Public ReadOnly Property LabelX As String
    Public ReadOnly Property LabelY As String
End Class
