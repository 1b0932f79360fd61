''' <summary>
''' Draws one line of text with the inline markup of the print pages:
''' &lt;/BOLD/x/&gt;, &lt;/ITA/x/&gt;, &lt;/UNL/x/&gt;, &lt;/SMALL/x/&gt; and combinations such as
''' &lt;/BOLD+ITA/x/&gt;; &lt;/BOT/x/&gt; subscript, &lt;/TOP/x/&gt; superscript; &lt;/SYM/x/&gt;
''' characters of the symbol font (letters give Greek letters, &lt;/SYM/#198/&gt; a character
''' code), &lt;/WDS/#n/&gt; a character of the dingbat font; &lt;/TAB/mm/&gt; or &lt;/TAB[mm]/&gt;
''' a tab stop, measured from the point the text starts at; &lt;/SQR/n/&gt;x&lt;/SQR/E/&gt; the
''' n-th root of x; &lt;/COLOR/c/&gt;x&lt;/COLOR/&gt; x in the colour c. Tags may hold tags.
''' </summary>
Public Class FString

  ' The symbol font's characters from code 32 on, as Unicode.
  Private Const SymbolLow As String =
    " !∀#∃%&∋()∗+,−./0123456789:;<=>?≅ΑΒΧΔΕΦΓΗΙϑΚΛΜΝΟΠΘΡΣΤΥςΩΞΨΖ[∴]⊥_‾αβχδεφγηιϕκλμνοπθρστυϖωξψζ{|}∼"
  ' The symbol font's characters from code 160 on, as Unicode.
  Private Const SymbolHigh As String =
    "€ϒ′≤⁄∞ƒ♣♦♥♠↔←↑→↓°±″≥×∝∂•÷≠≡≈…⏐⎯↵ℵℑℜ℘⊗⊕∅∩∪⊃⊇⊄⊂⊆∈∉∠∇®©™∏√⋅¬∧∨⇔⇐⇑⇒⇓◊〈®©™∑⎛⎜⎝⎡⎢⎣⎧⎨⎩⎪ 〉∫⌠⎮⌡⎞⎟⎠⎤⎥⎦⎫⎬⎭ "

  Public Sub New()
  End Sub

  ''' <summary>
  ''' Where y lies on the line: Near at its top, Center in its middle, Far at its bottom.
  ''' </summary>
  Public Property VerticalAlignment() As StringAlignment = StringAlignment.Near

  ''' <summary>
  ''' Width of the text last drawn, in the units of the graphics it was drawn on.
  ''' </summary>
  Public Property TextWidth() As Double

  ''' <summary>
  ''' Height of a line of the text last drawn.
  ''' </summary>
  Public Property TextHeight() As Double

  Public Sub Draw(ByVal text As String, ByVal g As Graphics, ByVal font As Font, ByVal brush As Brush, ByVal x As Single, ByVal y As Single)
    Using tg As New TextGraphics(g)
      Dim endX As Single = Render(tg, text, font, brush, x, y, x, True)
      TextWidth = endX - x
    End Using
  End Sub

  ''' <summary>
  ''' The width the text takes, without drawing it.
  ''' </summary>
  Public Function Measure(ByVal text As String, ByVal g As Graphics, ByVal font As Font) As Single
    Using tg As New TextGraphics(g)
      Return Render(tg, text, font, Brushes.Black, 0, 0, 0, False)
    End Using
  End Function

  ''' <summary>
  ''' Draws (or only measures) the text from x on and gives the x where it ends; tab stops count
  ''' from tabOrigin.
  ''' </summary>
  Friend Function Render(ByVal tg As TextGraphics, ByVal text As String, ByVal font As Font, ByVal brush As Brush,
                         ByVal x As Single, ByVal y As Single, ByVal tabOrigin As Single, ByVal draw As Boolean) As Single
    Dim lineHeight As Single = tg.LineHeight(font)
    TextHeight = lineHeight
    Dim top As Single = y
    Select Case VerticalAlignment
      Case StringAlignment.Center : top = y - lineHeight / 2
      Case StringAlignment.Far : top = y - lineHeight
    End Select
    If String.IsNullOrEmpty(text) Then Return x
    Dim run As New RunState With {.Graphics = tg, .Font = font, .BaseBrush = brush, .Brush = brush, .X = x, .Top = top,
                                  .LineHeight = lineHeight, .TabOrigin = tabOrigin, .Draw = draw}
    RenderRun(run, text, FontStyle.Regular, 1.0F, 0.0F)
    Return run.X
  End Function

  ''' <summary>
  ''' Where a line's output stands while its parts are drawn.
  ''' </summary>
  Private Class RunState
    Public Graphics As TextGraphics
    Public Font As Font
    Public BaseBrush As Brush
    Public Brush As Brush
    Public X As Single
    Public Top As Single
    Public LineHeight As Single
    Public TabOrigin As Single
    Public Draw As Boolean
    Public ReadOnly RootStart As New Stack(Of Single)
  End Class

  ''' <summary>
  ''' Draws a text whose tags may hold further tags (&lt;/UNL/&lt;/BOLD/x/&gt;/&gt;): a tag's
  ''' content runs to the "/&gt;" that closes it.
  ''' </summary>
  Private Shared Sub RenderRun(ByVal run As RunState, ByVal text As String, ByVal style As FontStyle, ByVal scale As Single, ByVal shift As Single)
    Dim position As Integer = 0
    While position < text.Length
      Dim open As Integer = text.IndexOf("</", position, StringComparison.Ordinal)
      Dim slash As Integer = If(open < 0, -1, text.IndexOf("/"c, open + 2))
      If slash < 0 Then
        Part(run, text.Substring(position), style, scale, shift)
        Return
      End If
      Part(run, text.Substring(position, open - position), style, scale, shift)
      Dim name As String = text.Substring(open + 2, slash - open - 2)
      Dim content As String = String.Empty
      Dim after As Integer
      If slash + 1 < text.Length AndAlso text(slash + 1) = ">"c Then
        after = slash + 2
      Else
        Dim depth As Integer = 1
        Dim i As Integer = slash + 1
        While i < text.Length - 1
          If text(i) = "<"c AndAlso text(i + 1) = "/"c Then
            depth += 1
            i += 2
          ElseIf text(i) = "/"c AndAlso text(i + 1) = ">"c Then
            depth -= 1
            If depth = 0 Then Exit While
            i += 2
          Else
            i += 1
          End If
        End While
        If depth <> 0 Then
          Part(run, text.Substring(open), style, scale, shift)
          Return
        End If
        content = text.Substring(slash + 1, i - slash - 1)
        after = i + 2
      End If
      Dim bracket As Integer = name.IndexOf("["c)
      If bracket >= 0 Then
        content = name.Substring(bracket + 1).TrimEnd("]"c)
        name = name.Substring(0, bracket)
      End If
      Tag(run, name.ToUpperInvariant(), content, style, scale, shift)
      position = after
    End While
  End Sub

  Private Shared Sub Tag(ByVal run As RunState, ByVal name As String, ByVal content As String, ByVal style As FontStyle, ByVal scale As Single, ByVal shift As Single)
    Select Case name
      Case "BOT"
        RenderRun(run, content, style, scale * 0.7F, shift + 0.25F * scale)
      Case "TOP"
        RenderRun(run, content, style, scale * 0.7F, shift - 0.08F * scale)
      Case "SYM"
        Part(run, Symbol(content), style, scale, shift)
      Case "WDS"
        Part(run, Dingbat(content), style, scale, shift)
      Case "TAB"
        Dim tab As Double
        If Double.TryParse(content, Globalization.NumberStyles.Float, Globalization.CultureInfo.CurrentCulture, tab) OrElse
           Double.TryParse(content, Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, tab) Then
          run.X = run.TabOrigin + CSng(tab)
        End If
      Case "COLOR"
        run.Brush = If(content.Length = 0, run.BaseBrush, New SolidBrush(ToColor(content)))
      Case "SQR"
        If content.ToUpperInvariant() = "E" Then
          If run.RootStart.Count > 0 Then
            Dim start As Single = run.RootStart.Pop()
            If run.Draw Then
              Dim y As Single = run.Top + shift * run.LineHeight + run.LineHeight * 0.1F
              Using pen As New Pen(run.Brush, run.LineHeight * 0.05F)
                run.Graphics.Graphics.DrawLine(pen, start, y, run.X, y)
              End Using
            End If
          End If
        Else
          If content <> "2" AndAlso content.Length > 0 Then
            Part(run, content, style, scale * 0.6F, shift - 0.1F * scale)
          End If
          Part(run, "√", style, scale, shift)
          run.RootStart.Push(run.X)
        End If
      Case Else
        Dim tagStyle As FontStyle = style
        Dim tagScale As Single = scale
        For Each part As String In name.Split("+"c)
          Select Case part
            Case "BOLD" : tagStyle = tagStyle Or FontStyle.Bold
            Case "ITA" : tagStyle = tagStyle Or FontStyle.Italic
            Case "UNL" : tagStyle = tagStyle Or FontStyle.Underline
            Case "SMALL" : tagScale = scale * 0.8F
          End Select
        Next
        RenderRun(run, content, tagStyle, tagScale, shift)
    End Select
  End Sub

  Private Shared Sub Part(ByVal run As RunState, ByVal text As String, ByVal style As FontStyle, ByVal scale As Single, ByVal shift As Single)
    If String.IsNullOrEmpty(text) Then Return
    Using worldFont As Font = run.Graphics.MakeFont(run.Font, run.Font.Style Or style, scale)
      If run.Draw Then
        run.Graphics.DrawString(text, worldFont, run.Brush, run.X, run.Top + shift * run.LineHeight + (1.0F - scale) * run.LineHeight * 0.75F)
      End If
      run.X += run.Graphics.Width(text, worldFont)
    End Using
  End Sub

  ''' <summary>
  ''' The characters of the symbol font: "#198" is the code 198, other text goes letter by letter.
  ''' </summary>
  Friend Shared Function Symbol(ByVal content As String) As String
    Dim code As Integer
    If content.StartsWith("#") AndAlso Integer.TryParse(content.Substring(1), code) Then
      Return SymbolChar(code)
    End If
    Dim result As New System.Text.StringBuilder
    For Each c As Char In content
      result.Append(SymbolChar(AscW(c)))
    Next
    Return result.ToString()
  End Function

  Private Shared Function SymbolChar(ByVal code As Integer) As String
    If code >= 32 AndAlso code < 32 + SymbolLow.Length Then Return SymbolLow(code - 32)
    If code >= 160 AndAlso code < 160 + SymbolHigh.Length Then Return SymbolHigh(code - 160)
    Return ChrW(code)
  End Function

  ''' <summary>
  ''' The characters of the dingbat font that the prints use: arrows, tick and cross.
  ''' </summary>
  Friend Shared Function Dingbat(ByVal content As String) As String
    Dim code As Integer
    If Not (content.StartsWith("#") AndAlso Integer.TryParse(content.Substring(1), code)) Then Return content
    Select Case code
      Case 223 : Return "←"
      Case 224 : Return "→"
      Case 231, 239 : Return "⇦"
      Case 232, 240 : Return "➔"
      Case 233, 241 : Return "⇧"
      Case 234, 242 : Return "⇩"
      Case 251 : Return "✘"
      Case 252 : Return "✔"
      Case Else : Return ChrW(code)
    End Select
  End Function

  Private Shared Function ToColor(ByVal name As String) As Color
    Try
      Return ColorTranslator.FromHtml(name)
    Catch ex As Exception
      Return Color.FromName(name)
    End Try
  End Function

End Class
