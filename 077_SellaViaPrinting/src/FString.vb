Imports System.Text.RegularExpressions

''' <summary>
''' Draws one line of text with the inline markup of the print pages:
''' &lt;/BOLD/x/&gt;, &lt;/ITA/x/&gt;, &lt;/UNL/x/&gt;, &lt;/SMALL/x/&gt; and combinations such as
''' &lt;/BOLD+ITA/x/&gt;; &lt;/BOT/x/&gt; subscript, &lt;/TOP/x/&gt; superscript; &lt;/SYM/x/&gt;
''' characters of the symbol font (letters give Greek letters, &lt;/SYM/#198/&gt; a character
''' code), &lt;/WDS/#n/&gt; a character of the dingbat font; &lt;/TAB/mm/&gt; or &lt;/TAB[mm]/&gt;
''' a tab stop, measured from the point the text starts at; &lt;/SQR/n/&gt;x&lt;/SQR/E/&gt; the
''' n-th root of x; &lt;/COLOR/c/&gt;x&lt;/COLOR/&gt; x in the colour c.
''' </summary>
Public Class FString

  Private Shared ReadOnly TagPattern As New Regex("</([A-Za-z]+(?:\+[A-Za-z]+)*)(?:\[([^\]]*)\])?/(?:([^/]*)/)?>", RegexOptions.Compiled)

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

    Dim current As Single = x
    Dim currentBrush As Brush = brush
    Dim rootStart As New Stack(Of Single)
    Dim rootIndex As New Stack(Of String)
    Dim position As Integer = 0
    For Each m As Match In TagPattern.Matches(text)
      current = Part(tg, text.Substring(position, m.Index - position), font, FontStyle.Regular, 1.0F, 0, currentBrush, current, top, lineHeight, draw)
      position = m.Index + m.Length
      Dim tag As String = m.Groups(1).Value.ToUpperInvariant()
      Dim content As String = If(m.Groups(3).Success, m.Groups(3).Value, m.Groups(2).Value)
      Select Case tag
        Case "BOT"
          current = Part(tg, content, font, FontStyle.Regular, 0.7F, 0.42F, currentBrush, current, top, lineHeight, draw)
        Case "TOP"
          current = Part(tg, content, font, FontStyle.Regular, 0.7F, -0.08F, currentBrush, current, top, lineHeight, draw)
        Case "SYM"
          current = Part(tg, Symbol(content), font, FontStyle.Regular, 1.0F, 0, currentBrush, current, top, lineHeight, draw)
        Case "WDS"
          current = Part(tg, Dingbat(content), font, FontStyle.Regular, 1.0F, 0, currentBrush, current, top, lineHeight, draw)
        Case "TAB"
          Dim tab As Double
          If Double.TryParse(content, Globalization.NumberStyles.Float, Globalization.CultureInfo.CurrentCulture, tab) OrElse
             Double.TryParse(content, Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, tab) Then
            current = tabOrigin + CSng(tab)
          End If
        Case "COLOR"
          If content.Length = 0 Then
            currentBrush = brush
          Else
            currentBrush = New SolidBrush(ToColor(content))
          End If
        Case "SQR"
          If content.ToUpperInvariant() = "E" Then
            If rootStart.Count > 0 Then
              Dim start As Single = rootStart.Pop()
              rootIndex.Pop()
              If draw Then
                Using pen As New Pen(currentBrush, lineHeight * 0.05F)
                  tg.Graphics.DrawLine(pen, start, top + lineHeight * 0.1F, current, top + lineHeight * 0.1F)
                End Using
              End If
            End If
          Else
            If content <> "2" AndAlso content.Length > 0 Then
              current = Part(tg, content, font, FontStyle.Regular, 0.6F, -0.1F, currentBrush, current, top, lineHeight, draw)
            End If
            current = Part(tg, "√", font, FontStyle.Regular, 1.0F, 0, currentBrush, current, top, lineHeight, draw)
            rootStart.Push(current)
            rootIndex.Push(content)
          End If
        Case Else
          Dim style As FontStyle = FontStyle.Regular
          Dim scale As Single = 1.0F
          For Each name As String In tag.Split("+"c)
            Select Case name
              Case "BOLD" : style = style Or FontStyle.Bold
              Case "ITA" : style = style Or FontStyle.Italic
              Case "UNL" : style = style Or FontStyle.Underline
              Case "SMALL" : scale = 0.8F
            End Select
          Next
          current = Part(tg, content, font, style, scale, 0, currentBrush, current, top, lineHeight, draw)
      End Select
    Next
    current = Part(tg, text.Substring(position), font, FontStyle.Regular, 1.0F, 0, currentBrush, current, top, lineHeight, draw)
    Return current
  End Function

  Private Shared Function Part(ByVal tg As TextGraphics, ByVal text As String, ByVal font As Font, ByVal style As FontStyle, ByVal scale As Single,
                               ByVal shift As Single, ByVal brush As Brush, ByVal x As Single, ByVal top As Single, ByVal lineHeight As Single,
                               ByVal draw As Boolean) As Single
    If String.IsNullOrEmpty(text) Then Return x
    Using worldFont As Font = tg.MakeFont(font, font.Style Or style, scale)
      If draw Then
        tg.DrawString(text, worldFont, brush, x, top + shift * lineHeight + (1.0F - scale) * lineHeight * 0.75F)
      End If
      Return x + tg.Width(text, worldFont)
    End Using
  End Function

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
