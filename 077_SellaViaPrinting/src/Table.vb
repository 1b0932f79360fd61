''' <summary>
''' A grid of equal cells drawn on a print (mm): Init gives its place, size and number of columns
''' and rows, Draw the lines (and the colour of the fixed columns), fTextMatrix writes a text with
''' inline markup centred into a cell.
''' </summary>
Public Class Table

  Private m_X As Single
  Private m_Y As Single
  Private m_Width As Single
  Private m_Height As Single
  Private m_Cols As Integer = 1
  Private m_Rows As Integer = 1

  Public Property Font() As Font = New Font("Arial", 9)

  ''' <summary>
  ''' Width of the grid lines (mm).
  ''' </summary>
  Public Property LineWidth() As Single = 0.25F

  ''' <summary>
  ''' Number of columns from the left drawn in ColorFixed.
  ''' </summary>
  Public Property FixedCols() As Integer

  Public Property ColorFixed() As Color = Color.LightGray

  ''' <summary>
  ''' Leaves the fixed columns white, as a fax shows colour badly.
  ''' </summary>
  Public Property OptimizedForFax() As Boolean

  ''' <summary>
  ''' Draws the fixed columns grey instead of in their colour.
  ''' </summary>
  Public Property ColorBlackWhite() As Boolean

  Public ReadOnly Property Height() As Single
    Get
      Return m_Height
    End Get
  End Property

  Public ReadOnly Property Width() As Single
    Get
      Return m_Width
    End Get
  End Property

  Public Sub Init(ByVal x As Single, ByVal y As Single, ByVal width As Single, ByVal height As Single, ByVal cols As Integer, ByVal rows As Integer)
    m_X = x
    m_Y = y
    m_Width = width
    m_Height = height
    m_Cols = Math.Max(1, cols)
    m_Rows = Math.Max(1, rows)
  End Sub

  Public Sub Draw(ByVal g As Graphics)
    Dim colWidth As Single = m_Width / m_Cols
    Dim rowHeight As Single = m_Height / m_Rows
    If FixedCols > 0 AndAlso Not OptimizedForFax Then
      Dim fill As Color = ColorFixed
      If ColorBlackWhite Then
        Dim gray As Integer = CInt(fill.R * 0.3 + fill.G * 0.59 + fill.B * 0.11)
        fill = Color.FromArgb(gray, gray, gray)
      End If
      Using brush As New SolidBrush(fill)
        g.FillRectangle(brush, m_X, m_Y, colWidth * Math.Min(FixedCols, m_Cols), m_Height)
      End Using
    End If
    Using pen As New Pen(Color.Black, LineWidth)
      For i As Integer = 0 To m_Cols
        g.DrawLine(pen, m_X + i * colWidth, m_Y, m_X + i * colWidth, m_Y + m_Height)
      Next
      For j As Integer = 0 To m_Rows
        g.DrawLine(pen, m_X, m_Y + j * rowHeight, m_X + m_Width, m_Y + j * rowHeight)
      Next
    End Using
  End Sub

  ''' <summary>
  ''' Writes a text with inline markup centred into the cell of the given row and column.
  ''' </summary>
  Public Sub fTextMatrix(ByVal g As Graphics, ByVal row As Integer, ByVal col As Integer, ByVal text As String, ByVal style As FontStyle)
    Dim colWidth As Single = m_Width / m_Cols
    Dim rowHeight As Single = m_Height / m_Rows
    Using cellFont As New Font(Me.Font, Me.Font.Style Or style)
      Dim fString As New FString()
      fString.VerticalAlignment = StringAlignment.Center
      Dim textWidth As Single = fString.Measure(text, g, cellFont)
      fString.Draw(text, g, cellFont, Brushes.Black, m_X + col * colWidth + (colWidth - textWidth) / 2, m_Y + (row + 0.5F) * rowHeight)
    End Using
  End Sub

End Class
