''' <summary>
''' Lays text out in rows on the pages of a print. The rows run on from page to page: a subject
''' writes all its rows on every page it is asked for, and only the rows that fall on the page
''' being printed (Page) are drawn. Setting Page starts the rows again from the first one.
''' Units are millimetres, as MarginBounds of the printer.
''' </summary>
Public Class PageFrame

  Private m_Printer As Print_PHYSICAL
  Private m_Page As Integer = 1
  Private m_Row As Integer
  Private m_X As Single
  Private m_RowsPerPage As Integer = 1
  Private ReadOnly m_FString As New FString

  Public Sub New()
    Me.Font = New Font("Arial", 9)
    HeightRow = 4
    ClientBound = New RectangleF(27, 37.5F, 171, 229.5F)
    m_X = ClientBound.Left
  End Sub

#Region "Frame data"

  ''' <summary>
  ''' The font of the rows; the row height is taken from the font given to Init.
  ''' </summary>
  Public Property Font() As Font

  ''' <summary>
  ''' Height of the header above the rows, inside the margin bounds (mm).
  ''' </summary>
  Public Property Header_Height() As Single = 26.5F

  ''' <summary>
  ''' Height of the footer below the rows, inside the margin bounds (mm).
  ''' </summary>
  Public Property Footer_Height() As Single = 10.0F

  ''' <summary>
  ''' The area the rows are written in (mm).
  ''' </summary>
  Public Property ClientBound() As RectangleF

  ''' <summary>
  ''' Height of one row (mm).
  ''' </summary>
  Public Property HeightRow() As Single

  ''' <summary>
  ''' The project the print belongs to, for the page header.
  ''' </summary>
  Public Property Data_Project() As Object

  Public Property [Date]() As Date = Date.Now

  Public Property AddInfo() As String = String.Empty

  Public Property Copyright() As String = String.Empty

  ''' <summary>
  ''' The address line of the page.
  ''' </summary>
  Public Property TextDALNONO_LANLADEX() As String = String.Empty

  Public Property LogoBitmap() As Bitmap

  Public Property ColorBlackWhite() As Boolean

  Public Property WaterMarkText() As String = String.Empty

  Public Property WaterMarkVisible() As Boolean

#End Region

#Region "Pages and rows"

  ''' <summary>
  ''' Takes the frame from the printer's margin bounds, less header and footer, and the row
  ''' height from the font; the rows start again at the first one.
  ''' </summary>
  Public Sub Init(ByVal printer As Print_PHYSICAL, Optional ByVal font As Font = Nothing)
    m_Printer = printer
    If font IsNot Nothing Then Me.Font = font
    Dim family As FontFamily = Me.Font.FontFamily
    HeightRow = Me.Font.SizeInPoints / 72.0F * 25.4F * family.GetLineSpacing(Me.Font.Style) / family.GetEmHeight(Me.Font.Style)
    Dim bounds As Rectangle = printer.MarginBounds
    ClientBound = New RectangleF(bounds.Left + 2.0F, bounds.Top + Header_Height + 2.0F,
                                 bounds.Width - 4.0F, bounds.Height - Header_Height - Footer_Height - 4.0F)
    m_RowsPerPage = Math.Max(1, CInt(Math.Floor(ClientBound.Height / HeightRow)))
    Row = 0
  End Sub

  ''' <summary>
  ''' The page being printed (from 1). Setting it starts the rows again from the first one.
  ''' </summary>
  Public Property Page() As Integer
    Get
      Return m_Page
    End Get
    Set(ByVal value As Integer)
      m_Page = value
      Row = 0
    End Set
  End Property

  ''' <summary>
  ''' The current row, counted over all pages from 0.
  ''' </summary>
  Public Property Row() As Integer
    Get
      Return m_Row
    End Get
    Set(ByVal value As Integer)
      m_Row = Math.Max(0, value)
      m_X = ClientBound.Left
    End Set
  End Property

  ''' <summary>
  ''' The page (from 1) that a row falls on.
  ''' </summary>
  Public ReadOnly Property PageOfRow(ByVal row As Integer) As Integer
    Get
      Return row \ m_RowsPerPage + 1
    End Get
  End Property

  ''' <summary>
  ''' The current row's place on its page, from 1.
  ''' </summary>
  Public ReadOnly Property RowOfPage() As Integer
    Get
      Return m_Row Mod m_RowsPerPage + 1
    End Get
  End Property

  ''' <summary>
  ''' The rows left on the current page, the current one included.
  ''' </summary>
  Public Function RowDistanceToPageEnd() As Integer
    Return m_RowsPerPage - m_Row Mod m_RowsPerPage
  End Function

  ''' <summary>
  ''' The point where the next output goes: x on the row, y at the top of the current row.
  ''' </summary>
  Public ReadOnly Property Current() As PointF
    Get
      Return New PointF(m_X, RowTop(m_Row))
    End Get
  End Property

  ''' <summary>
  ''' Goes on at the first row of the next page, unless the current row is the first of a page.
  ''' </summary>
  Public Sub NewPage()
    If m_Row Mod m_RowsPerPage <> 0 Then
      Row = (m_Row \ m_RowsPerPage + 1) * m_RowsPerPage
    End If
  End Sub

  ''' <summary>
  ''' Goes on at the first row of the current page whose top is at or below y (mm); past the end
  ''' of the page the rows run on to the next one.
  ''' </summary>
  Public Sub SetRowAtCurrentY(ByVal y As Single)
    Dim rowOnPage As Integer = CInt(Math.Ceiling((y - ClientBound.Top) / HeightRow - 0.001))
    Row = (m_Row \ m_RowsPerPage) * m_RowsPerPage + Math.Max(0, rowOnPage)
  End Sub

  Private Function RowTop(ByVal row As Integer) As Single
    Return ClientBound.Top + (row Mod m_RowsPerPage) * HeightRow
  End Function

  Private ReadOnly Property IsOnPage() As Boolean
    Get
      Return PageOfRow(m_Row) = m_Page
    End Get
  End Property

#End Region

#Region "Output"

  ''' <summary>
  ''' Writes a text with inline markup (see FString) at the current point; crlf goes on at the
  ''' next row, else the text goes on after it on the same row. Tab stops count from the frame's
  ''' left side.
  ''' </summary>
  Public Sub OutTextRowf(ByVal g As Graphics, ByVal text As String, Optional ByVal crlf As Boolean = True)
    Using tg As New TextGraphics(g)
      m_FString.VerticalAlignment = StringAlignment.Near
      Dim endX As Single = m_FString.Render(tg, text, Me.Font, TextBrush, m_X, RowTop(m_Row), ClientBound.Left, IsOnPage)
      EndOutput(endX, crlf)
    End Using
  End Sub

  ''' <summary>
  ''' Writes a text with inline markup at x (mm) on the given row and goes on at the row after.
  ''' </summary>
  Public Sub OutTextRowf(ByVal g As Graphics, ByVal x As Single, ByVal row As Integer, ByVal text As String)
    Me.Row = row
    m_X = x
    OutTextRowf(g, text, True)
  End Sub

  ''' <summary>
  ''' Writes a plain text at the current point; crlf goes on at the next row.
  ''' </summary>
  Public Sub OutTextRow(ByVal g As Graphics, ByVal text As String, Optional ByVal crlf As Boolean = True)
    Using tg As New TextGraphics(g)
      Using worldFont As Font = tg.MakeFont(Me.Font, Me.Font.Style, 1.0F)
        If IsOnPage Then tg.DrawString(text, worldFont, TextBrush, m_X, RowTop(m_Row))
        EndOutput(m_X + tg.Width(text, worldFont), crlf)
      End Using
    End Using
  End Sub

  ''' <summary>
  ''' Writes a plain text at x (mm) on the given row and goes on at the row after.
  ''' </summary>
  Public Sub OutTextRow(ByVal g As Graphics, ByVal x As Single, ByVal row As Integer, ByVal text As String)
    Me.Row = row
    m_X = x
    OutTextRow(g, text, True)
  End Sub

  ''' <summary>
  ''' An empty row: goes on at the start of the next row.
  ''' </summary>
  Public Sub OutTextRow(Optional ByVal emptyRow As Boolean = True)
    Row = m_Row + 1
  End Sub

  ''' <summary>
  ''' Goes on the given number of rows further down.
  ''' </summary>
  Public Sub OutTextRow(ByVal rows As Integer)
    Row = m_Row + rows
  End Sub

  ''' <summary>
  ''' Writes a long text with inline markup over as many rows as it needs within the frame's
  ''' width, each line put into format ("{0}" is the line); line breaks in the text are kept.
  ''' </summary>
  Public Sub OutTextMultiRowf(ByVal g As Graphics, ByVal text As String, Optional ByVal format As String = "{0}", Optional ByVal crlf As Boolean = True)
    If text Is Nothing Then text = String.Empty
    Dim lines As New List(Of String)
    For Each paragraph As String In text.Replace(vbCrLf, vbLf).Split(ChrW(10))
      Dim line As String = String.Empty
      For Each word As String In SplitWords(paragraph)
        Dim candidate As String = If(line.Length = 0, word, line & " " & word)
        If line.Length > 0 AndAlso m_X + m_FString.Measure(String.Format(format, candidate), g, Me.Font) > ClientBound.Right Then
          lines.Add(line)
          line = word
        Else
          line = candidate
        End If
      Next
      lines.Add(line)
    Next
    For i As Integer = 0 To lines.Count - 1
      OutTextRowf(g, String.Format(format, lines(i)), crlf OrElse i < lines.Count - 1)
    Next
  End Sub

  ''' <summary>
  ''' A line over the frame's width at the top of the current row.
  ''' </summary>
  Public Sub LineRow(ByVal g As Graphics)
    LineRow(g, 0.25F, DashStyle.Solid, Color.Black)
  End Sub

  Public Sub LineRow(ByVal g As Graphics, ByVal width As Single, ByVal dashStyle As DashStyle, ByVal color As Color)
    DrawLine(g, ClientBound.Left, ClientBound.Right, width, dashStyle, color)
  End Sub

  ''' <summary>
  ''' A line from x (mm from the frame's left side) of the given length at the top of the current
  ''' row; crlf goes on at the next row.
  ''' </summary>
  Public Sub LineRow(ByVal g As Graphics, ByVal x As Single, ByVal length As Single, ByVal crlf As Boolean)
    DrawLine(g, ClientBound.Left + x, ClientBound.Left + x + length, 0.25F, DashStyle.Solid, Color.Black)
    If crlf Then Row = m_Row + 1
  End Sub

  ''' <summary>
  ''' A line over the whole width of the margin bounds at the top of the current row.
  ''' </summary>
  Public Sub LineRowPage(ByVal g As Graphics)
    Dim left As Single = ClientBound.Left
    Dim right As Single = ClientBound.Right
    If m_Printer IsNot Nothing Then
      left = m_Printer.MarginBounds.Left
      right = m_Printer.MarginBounds.Right
    End If
    DrawLine(g, left, right, 0.25F, DashStyle.Solid, Color.Black)
  End Sub

  ''' <summary>
  ''' The watermark text, large and light, across the frame of the page being printed.
  ''' </summary>
  Public Sub OutTextWatermark(ByVal g As Graphics)
    If Not WaterMarkVisible OrElse String.IsNullOrEmpty(WaterMarkText) Then Return
    Dim state As GraphicsState = g.Save()
    Try
      g.PageUnit = GraphicsUnit.Millimeter
      g.PageScale = 1.0F
      Dim angle As Single = CSng(-Math.Atan2(ClientBound.Height, ClientBound.Width) * 180 / Math.PI)
      g.RotateTransform(angle)
      ' The frame's middle goes into the text's point, turned back, not into a translation: on
      ' libgdiplus' printer surface a translation of the text is taken in its device pixels.
      Dim middle() As PointF = {New PointF(ClientBound.Left + ClientBound.Width / 2, ClientBound.Top + ClientBound.Height / 2)}
      Using back As New Matrix()
        back.Rotate(-angle)
        back.TransformPoints(middle)
      End Using
      Using tg As New TextGraphics(g)
        Using markFont As New Font(Me.Font.FontFamily, 72, FontStyle.Bold)
          Using worldFont As Font = tg.MakeFont(markFont, FontStyle.Bold, 1.0F)
            Dim w As Single = tg.Width(WaterMarkText, worldFont)
            Using brush As New SolidBrush(Color.FromArgb(64, Color.Gray))
              tg.DrawString(WaterMarkText, worldFont, brush, middle(0).X - w / 2, middle(0).Y - tg.LineHeight(markFont) / 2)
            End Using
          End Using
        End Using
      End Using
    Finally
      g.Restore(state)
    End Try
  End Sub

  Private ReadOnly Property TextBrush() As Brush
    Get
      Return Brushes.Black
    End Get
  End Property

  Private Sub EndOutput(ByVal endX As Single, ByVal crlf As Boolean)
    If crlf Then
      Row = m_Row + 1
    Else
      m_X = endX
    End If
  End Sub

  Private Sub DrawLine(ByVal g As Graphics, ByVal x1 As Single, ByVal x2 As Single, ByVal width As Single, ByVal dashStyle As DashStyle, ByVal color As Color)
    If Not IsOnPage Then Return
    Dim y As Single = RowTop(m_Row)
    Using pen As New Pen(color, width)
      pen.DashStyle = dashStyle
      g.DrawLine(pen, x1, y, x2, y)
    End Using
  End Sub

  ''' <summary>
  ''' The words of a text, an inline tag with spaces in it kept whole.
  ''' </summary>
  Private Shared Function SplitWords(ByVal text As String) As List(Of String)
    Dim words As New List(Of String)
    Dim word As New System.Text.StringBuilder
    Dim i As Integer = 0
    While i < text.Length
      If text(i) = "<"c AndAlso i + 1 < text.Length AndAlso text(i + 1) = "/"c Then
        Dim close As Integer = text.IndexOf("/>", i + 2, StringComparison.Ordinal)
        If close < 0 Then close = text.Length - 2
        word.Append(text, i, close + 2 - i)
        i = close + 2
      ElseIf text(i) = " "c Then
        If word.Length > 0 Then words.Add(word.ToString())
        word.Clear()
        i += 1
      Else
        word.Append(text(i))
        i += 1
      End If
    End While
    If word.Length > 0 Then words.Add(word.ToString())
    Return words
  End Function

#End Region

End Class
