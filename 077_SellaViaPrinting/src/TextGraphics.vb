''' <summary>
''' Draws and measures text in the units the caller draws in (millimetres in a print). The page
''' unit is carried over into a world transform for the time of the text output, as GDI+ under
''' Mono (libgdiplus) places and measures text by the world transform only; the caller's state
''' is restored on Dispose.
''' </summary>
Friend Class TextGraphics
  Implements IDisposable

  Private ReadOnly m_Graphics As Graphics
  Private ReadOnly m_State As GraphicsState
  Private ReadOnly m_UnitsPerInch As Single
  Private ReadOnly m_Format As StringFormat

  Friend Sub New(ByVal g As Graphics)
    m_Graphics = g
    m_State = g.Save()
    m_Format = New StringFormat(StringFormat.GenericTypographic)
    m_Format.FormatFlags = m_Format.FormatFlags Or StringFormatFlags.MeasureTrailingSpaces Or StringFormatFlags.NoWrap
    Dim scale As Single = g.PageScale
    Select Case g.PageUnit
      Case GraphicsUnit.Millimeter : m_UnitsPerInch = 25.4F / scale
      Case GraphicsUnit.Inch : m_UnitsPerInch = 1.0F / scale
      Case GraphicsUnit.Point : m_UnitsPerInch = 72.0F / scale
      Case GraphicsUnit.Document : m_UnitsPerInch = 300.0F / scale
      Case GraphicsUnit.Display : m_UnitsPerInch = 100.0F / scale
      Case Else : m_UnitsPerInch = g.DpiX / scale
    End Select
    ' Device units per inch: the resolution, but a printer surface of libgdiplus (which shows no
    ' visible area) takes text in points, and there a clip would cut the text at the wrong place:
    ' the text goes unclipped (the caller's clip comes back on Dispose).
    Dim deviceX As Single = g.DpiX
    Dim deviceY As Single = g.DpiY
    Dim visible As RectangleF = g.VisibleClipBounds
    If visible.Width <= 0 OrElse visible.Height <= 0 Then
      deviceX = 72.0F
      deviceY = 72.0F
      g.ResetClip()
    End If
    ' libgdiplus keeps the clip's numbers when the page unit changes: it is taken in the caller's
    ' units here and set back once the transform gives the same units again.
    Dim clip As Region = g.Clip
    Dim world As Matrix = g.Transform
    g.PageUnit = GraphicsUnit.Pixel
    g.PageScale = 1.0F
    g.ResetTransform()
    g.ScaleTransform(deviceX / m_UnitsPerInch, deviceY / m_UnitsPerInch)
    g.MultiplyTransform(world)
    g.Clip = clip
    clip.Dispose()
  End Sub

  Friend ReadOnly Property Graphics() As Graphics
    Get
      Return m_Graphics
    End Get
  End Property

  ''' <summary>
  ''' A font of the given one's family and style, its size (times scale) in the caller's units.
  ''' </summary>
  Friend Function MakeFont(ByVal font As Font, ByVal style As FontStyle, ByVal scale As Single) As Font
    Dim size As Single = font.SizeInPoints / 72.0F * m_UnitsPerInch * scale
    Return New Font(font.FontFamily, size, style, GraphicsUnit.World)
  End Function

  ''' <summary>
  ''' Line height of the font in the caller's units.
  ''' </summary>
  Friend Function LineHeight(ByVal font As Font) As Single
    Dim family As FontFamily = font.FontFamily
    Return font.SizeInPoints / 72.0F * m_UnitsPerInch * family.GetLineSpacing(font.Style) / family.GetEmHeight(font.Style)
  End Function

  Friend Function Width(ByVal text As String, ByVal worldFont As Font) As Single
    If String.IsNullOrEmpty(text) Then Return 0
    Return m_Graphics.MeasureString(text, worldFont, PointF.Empty, m_Format).Width
  End Function

  Friend Sub DrawString(ByVal text As String, ByVal worldFont As Font, ByVal brush As Brush, ByVal x As Single, ByVal y As Single)
    If String.IsNullOrEmpty(text) Then Return
    m_Graphics.DrawString(text, worldFont, brush, x, y, m_Format)
  End Sub

  Public Sub Dispose() Implements IDisposable.Dispose
    m_Graphics.Restore(m_State)
    m_Format.Dispose()
  End Sub

End Class
