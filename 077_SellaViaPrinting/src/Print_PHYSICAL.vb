''' <summary>
''' The physical page of a print: margins in millimetres, the frame inside them (MarginBounds, in
''' millimetres from the page's top left corner) and the document it belongs to.
''' </summary>
Public Class Print_PHYSICAL

  Private m_Margins As New Margins(25, 10, 10, 20)
  Private m_MarginBounds As New Rectangle(25, 10, 175, 267)

  ''' <summary>
  ''' Left, right, top and bottom margin in millimetres.
  ''' </summary>
  Public Property Margins() As Margins
    Get
      Return m_Margins
    End Get
    Set(ByVal value As Margins)
      m_Margins = value
    End Set
  End Property

  ''' <summary>
  ''' The frame inside the margins in millimetres, as set by SetMarginBounds.
  ''' </summary>
  Public Property MarginBounds() As Rectangle
    Get
      Return m_MarginBounds
    End Get
    Set(ByVal value As Rectangle)
      m_MarginBounds = value
    End Set
  End Property

  Public Property PrintDocument() As PrintDocument

  ''' <summary>
  ''' Takes the page size of the document (turned for landscape) and puts the margins inside it.
  ''' </summary>
  Public Sub SetMarginBounds(ByVal printDocument As PrintDocument)
    Me.PrintDocument = printDocument
    Dim page As SizeF = PageSizeMillimeter(printDocument.DefaultPageSettings)
    m_MarginBounds = New Rectangle(m_Margins.Left, m_Margins.Top,
                                   CInt(Math.Floor(page.Width)) - m_Margins.Left - m_Margins.Right,
                                   CInt(Math.Floor(page.Height)) - m_Margins.Top - m_Margins.Bottom)
  End Sub

  ''' <summary>
  ''' Writes the margins into the document's default page settings (in hundredths of an inch) and
  ''' sets the margin bounds from them.
  ''' </summary>
  Public Sub SetDefaultMarginBounds(ByRef printDocument As PrintDocument)
    printDocument.DefaultPageSettings.Margins = New Margins(ToHundredthInch(m_Margins.Left), ToHundredthInch(m_Margins.Right),
                                                            ToHundredthInch(m_Margins.Top), ToHundredthInch(m_Margins.Bottom))
    SetMarginBounds(printDocument)
  End Sub

  ''' <summary>
  ''' Turns the drawing by 270 degrees for a landscape page when the device gives a portrait
  ''' surface, so the caller draws in landscape millimetres (x along the long side). Under Mono
  ''' the print and preview surfaces stay portrait; a device that turns the page itself (page
  ''' bounds wider than tall) is left as it is.
  ''' </summary>
  Public Sub Drive270(ByRef g As Graphics)
    If Me.PrintDocument Is Nothing Then Return
    Dim settings As PageSettings = Me.PrintDocument.DefaultPageSettings
    Dim bounds As Rectangle = settings.Bounds
    Dim portraitSurface As Boolean = bounds.Height > bounds.Width OrElse Type.GetType("Mono.Runtime") IsNot Nothing
    If settings.Landscape AndAlso portraitSurface Then
      Dim paperHeight As Single = Math.Max(settings.PaperSize.Width, settings.PaperSize.Height) * 0.254F
      g.TranslateTransform(0, CSng(paperHeight * MillimeterToPageUnit(g.PageUnit, g.PageScale)))
      g.RotateTransform(270)
    End If
  End Sub

  Private Shared Function MillimeterToPageUnit(ByVal unit As GraphicsUnit, ByVal scale As Single) As Double
    Select Case unit
      Case GraphicsUnit.Millimeter : Return 1 / scale
      Case GraphicsUnit.Inch : Return 1 / 25.4 / scale
      Case GraphicsUnit.Point : Return 72 / 25.4 / scale
      Case GraphicsUnit.Document : Return 300 / 25.4 / scale
      Case Else : Return 100 / 25.4 / scale
    End Select
  End Function

  Private Shared Function PageSizeMillimeter(ByVal settings As PageSettings) As SizeF
    Dim size As PaperSize = settings.PaperSize
    Dim w As Single = size.Width * 0.254F
    Dim h As Single = size.Height * 0.254F
    If settings.Landscape Then
      Return New SizeF(Math.Max(w, h), Math.Min(w, h))
    End If
    Return New SizeF(w, h)
  End Function

  Private Shared Function ToHundredthInch(ByVal millimeter As Integer) As Integer
    Return CInt(Math.Round(millimeter / 0.254))
  End Function

End Class
