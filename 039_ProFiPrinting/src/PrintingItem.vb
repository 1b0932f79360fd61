' Drives printing, print preview and page-image export of a position's calculation results, parts
' list or order list through one shared PrintDocument. The constructor reads margins, preview zoom
' and paper size from stored settings and attaches the BeginPrint, PrintPage and EndPrint
' handlers. Preview, Print and PrintEMF record the subject, position and service container, set
' the page counter to 1 and start the document. OnBeginPrint then builds the page-drawing subject
' for the chosen EPrintSubject, OnPrintPage draws frame, header and footer via DrawLayout before
' the subject's page, and OnEndPrint resets the counter. m_pageFrame.Page is the running page
' number shared by all these handlers, so each job sets it before printing.
Imports SellaVia
Imports SellaVia.Data
Imports System.Drawing
Imports System.Drawing.Printing
Imports ProFi.Contracts
Imports System.Windows.Forms
Imports ProFi.Graphic2D
Imports FentaVan.Extensions.Media4.Extensions
Imports FentaVan.Printing.Table
Imports FentaVan.Formula.Core
Imports ProFi.Project
Imports FentaVan.Extensions.Gdi

Public Class PrintingItem : Implements IPrintingItem

  ''' <summary>
  ''' Reused for preview, dialog printing and image export; its event handlers are attached once in
  ''' the constructor, so every Print call on it runs OnBeginPrint, OnPrintPage and OnEndPrint.
  ''' </summary>
  Private m_printDocument As New PrintDocument
  ''' <summary>
  ''' Holds the margins and margin bounds; DrawLayout takes all frame, header and footer coordinates
  ''' from MarginBounds.
  ''' </summary>
  Private m_printer As New Print_PHYSICAL
  ''' <summary>
  ''' Shared with the subject objects; its Page property is the running page number that the page
  ''' handlers read and advance. Init can swap in a caller's frame.
  ''' </summary>
  Private m_pageFrame As New PageFrame
  Private m_pageSettings As PageSettings
  ''' <summary>
  ''' Built per job for the current EPrintSubject, in OnBeginPrint or Init, and set to Nothing in
  ''' OnEndPrint.
  ''' </summary>
  Private m_printSubject As IPrintingSubject = Nothing

  Private printingService As ProFi.Contracts.IPrintingService

  ''' <summary>
  ''' Copied from the print options in OnBeginPrint; DrawLayout reads it for the page number, so
  ''' pages can only be laid out after BeginPrint has run.
  ''' </summary>
  Private printSideNotation As IPrintSideNotation

  ''' <summary>
  ''' Chooses which subject object is built and whether DrawLayout writes the component and position
  ''' lines.
  ''' </summary>
  Private m_printAction As ProFi.Contracts.EPrintSubject
  Private Property PrintAction() As ProFi.Contracts.EPrintSubject
    Get
      Return m_printAction
    End Get
    Set(ByVal value As ProFi.Contracts.EPrintSubject)
      m_printAction = value
    End Set
  End Property

  Private m_position As IPosition
  Private Property CurrentPosition() As IPosition
    Get
      Return m_position
    End Get
    Set(ByVal value As IPosition)
      m_position = value
    End Set
  End Property

  Private m_printObjectText As String

  Private Property PrintObjectText() As String
    Get
      Return m_printObjectText
    End Get
    Set(ByVal value As String)
      m_printObjectText = value
    End Set
  End Property


  Private m_serviceContainer As IApplicationService
  Public Property ServiceContainer() As IApplicationService Implements IPrintingItem.ServiceContainer
    Get
      Return m_serviceContainer
    End Get
    Set(ByVal value As IApplicationService)
      m_serviceContainer = value
    End Set
  End Property

  Private m_printOption As IPrintOption
  Public Property PrintOptions() As IPrintOption Implements IPrintingItem.PrintOptions
    Get
      Return m_printOption
    End Get
    Set(ByVal value As IPrintOption)
      m_printOption = value
    End Set
  End Property

  ''' <summary>
  ''' Its Status.OK decides whether the "not successful" watermark shows on results pages.
  ''' </summary>
  Private m_CalculationService As ICalculationService = Nothing


  ''' <summary>
  ''' Kept as a factor while the stored setting is a percentage: a stored 100 gives 1.0 and 150
  ''' gives 1.5.
  ''' </summary>
  Private m_PreviewZoom As Double = 1.0
  ' Made when the WPF preview asks for it: a field of a WPF type would keep the class from loading where WPF is missing (Mono).
  Private ReadOnly Property m_IconImageSource As System.Windows.Media.ImageSource
    Get
      ' A new ImageSource is converted from the pack URI on each read.
      Return New System.Windows.Media.ImageSourceConverter().ConvertFromString("pack://application:,,,/ProFi.Windows.Controls;component/Images/ProFi.ico")
    End Get
  End Property

  ''' <summary>
  ''' Built in the constructor and printed at the bottom left of each page by DrawLayout.
  ''' </summary>
  Private Version As String
  ''' <summary>
  ''' Starts as today's date, but DrawLayout overwrites it from the print option date on every page.
  ''' </summary>
  Private ShortDate As String


  ''' <summary>
  ''' Reads stored settings into the printer, document and page frame, and prepares default print
  ''' options.
  ''' </summary>
  Public Sub New()

    Dim optionsService As IOptionsService = ApplicationServices.GetInstance.GetService(Of IOptionsService)

    ' The alternative printer is used only when the setting is non-empty and exactly matches an
    ' installed printer name; otherwise the document keeps the system default printer.
    If optionsService IsNot Nothing AndAlso optionsService.AlternativeDefaultPrinter IsNot Nothing AndAlso optionsService.AlternativeDefaultPrinter.Value IsNot Nothing AndAlso optionsService.AlternativeDefaultPrinter.Value.Length > 0 Then
      For Each printerName As String In System.Drawing.Printing.PrinterSettings.InstalledPrinters
        If printerName = optionsService.AlternativeDefaultPrinter.Value Then
          m_printDocument.PrinterSettings.PrinterName = printerName
          Exit For
        End If
      Next
    End If

    ' Get settings from the registry 
    m_printer.Margins.Left = Setting.GetValue("Margins", "Left", 25)
    m_printer.Margins.Right = Setting.GetValue("Margins", "Right", 10)
    m_printer.Margins.Top = Setting.GetValue("Margins", "Top", 10)
    m_printer.Margins.Bottom = Setting.GetValue("Margins", "Bottom", 20)
    ' The stored percentage becomes a factor: 125 gives 1.25.
    m_PreviewZoom = Setting.GetValue(Of Double)("PrintPreView", "Zoom", 100) / 100.0

    ' Runs after printer selection, so the stored name is matched against the chosen printer's
    ' paper sizes; an unknown or empty name keeps that printer's default size.
    Dim paperName As String = Setting.GetValue(Of String)("Margins", "PaperSize", String.Empty)
    If paperName.Length > 0 Then
      For Each availableSize As PaperSize In m_printDocument.PrinterSettings.PaperSizes
        If availableSize.PaperName.Equals(paperName) Then
          Me.m_printDocument.DefaultPageSettings.PaperSize = availableSize
          Exit For
        End If
      Next
    End If

    ' Attached once here, so preview, dialog printing and image export all render through the same
    ' handlers.
    AddHandler m_printDocument.BeginPrint, AddressOf Me.OnBeginPrint
    AddHandler m_printDocument.PrintPage, AddressOf Me.OnPrintPage
    AddHandler m_printDocument.EndPrint, AddressOf Me.OnEndPrint

    ' Initialize printer 
    m_printer.SetMarginBounds(m_printDocument)

    ' DrawLayout writes all header and footer text with m_pageFrame.Font.
    m_pageFrame.Footer_Height = 0
    m_pageFrame.Init(m_printer, New Font("Arial", 9))
    ' Manifest resource names are prefixed by the assembly's simple name, taken as the text before
    ' the first comma of FullName; if no such resource exists the stream is Nothing and the Bitmap
    ' constructor throws.
    Dim pririraLogoPath As String = GetType(PrintingItem).Assembly.FullName.Split(","c)(0).Trim & ".PRIRIRA_Logo.jpg"
    m_pageFrame.LogoBitmap = New Bitmap(GetType(PrintingItem).Assembly.GetManifestResourceStream(pririraLogoPath))

    ' Wraps printer, document and frame for the dialog opened by ShowPageSettingDialog.
    m_pageSettings = New PageSettings(m_printer, m_printDocument, m_pageFrame)

    m_printOption = New PrintOptions

    ' The entry assembly must carry an AssemblyDescription attribute, otherwise indexing (0)
    ' throws. In a host without an entry assembly (a test runner) the version is the program's.
    Dim entryAssembly As System.Reflection.Assembly = System.Reflection.Assembly.GetEntryAssembly
    Dim description As String = If(entryAssembly Is Nothing, String.Empty, CType(entryAssembly.GetCustomAttributes(GetType(System.Reflection.AssemblyDescriptionAttribute), False)(0), System.Reflection.AssemblyDescriptionAttribute).Description)
    ' With no entry assembly the description is empty, so this case uses the program version.
    If description.Contains("Beta") Then
      Me.Version = String.Format("ProFi {0}", description)
    Else
      Me.Version = String.Format("ProFi {0}", ProFi.Contracts.ProgramProperties.Version)
    End If

    ShortDate = Date.Now.ToShortDateString
  End Sub

  ''' <summary>
  ''' Prepares a subject for a caller that supplies its own page frame; the Print(sender, e)
  ''' overload then draws with it. ServiceContainer must be set first, since the calculation service
  ''' is fetched from it here.
  ''' </summary>
  Public Sub Init(ByVal position As IPosition, ByVal subject As EPrintSubject, ByVal options As IPrintOption, ByVal pageFrame As PageFrame) Implements IPrintingItem.Init
    Me.CurrentPosition = position
    m_pageFrame = pageFrame
    PrintObjectText = String.Empty
    Me.PrintAction = subject

    ' Hidden by default; only results turn it on, and only when the calculation status is not OK.
    m_pageFrame.WaterMarkVisible = False
    m_CalculationService = ServiceContainer.GetService(Of ICalculationService)

    Select Case Me.PrintAction
      Case EPrintSubject.Results
        PrintObjectText = position.Name
        ' Results are built with the options passed in, not with m_printOption.
        m_printSubject = New PagePrintingResults(m_printer, m_pageFrame, ServiceContainer, options)
        m_pageFrame.WaterMarkText = My.Resources.Resources.NotSuccessful
        m_pageFrame.WaterMarkVisible = Not m_CalculationService.Status.OK
      Case EPrintSubject.STCList
        PrintObjectText = My.Resources.PartsListRessource.PartsList
        m_printSubject = New PagePrintingPartList(m_printer, m_pageFrame, ServiceContainer)
      Case EPrintSubject.OrderList
        PrintObjectText = My.Resources.OrderListRessource.OrderList
        m_printSubject = New PagePrintingOrderList(m_printer, m_pageFrame, ServiceContainer)
    End Select

    m_pageFrame.AddInfo = ""

    ' The logo is set again because the frame passed in replaced the one prepared in the
    ' constructor.
    Dim pririraLogoPath As String = GetType(PrintingItem).Assembly.FullName.Split(","c)(0).Trim & ".PRIRIRA_Logo.jpg"
    m_pageFrame.LogoBitmap = New Bitmap(GetType(PrintingItem).Assembly.GetManifestResourceStream(pririraLogoPath))
    m_pageFrame.ColorBlackWhite = m_printSubject.ColorBlackWhite

  End Sub

  ''' <summary>
  ''' Page handler for frames set up by Init: draws the subject's page and watermark without
  ''' DrawLayout's frame and header. The page number comes from the frame only for SomePages or
  ''' AllPages; for other ranges the subject gets page 0. For AllPages more pages follow while the
  ''' frame's page is below the subject's count: with 3 pages, pages 1 and 2 ask for more and page 3
  ''' stops.
  ''' </summary>
  Public Sub Print(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Implements IPrintingItem.Print
    Dim page As Integer = 0
    Select Case e.PageSettings.PrinterSettings.PrintRange
      Case PrintRange.SomePages, PrintRange.AllPages
        page = m_pageFrame.Page
    End Select

    m_printSubject.Draw(e.Graphics, page)
    m_pageFrame.OutTextWatermark(e.Graphics)

    ' Print reads MaximumPage to fill the dialog's page range, so this leaves the last job's page
    ' count there.
    m_printDocument.PrinterSettings.MaximumPage = m_printSubject.PageCount

    Select Case e.PageSettings.PrinterSettings.PrintRange
      Case PrintRange.SomePages
        e.HasMorePages = page < e.PageSettings.PrinterSettings.ToPage
      Case PrintRange.AllPages
        e.HasMorePages = m_pageFrame.Page < m_printSubject.PageCount
    End Select

    ' Advanced after the HasMorePages test, so that test compares the page just drawn.
    m_pageFrame.Page += 1
  End Sub

  ''' <summary>
  ''' Shows the WPF preview of the chosen subject; results first go through the options dialog in
  ''' preview mode, lists are previewed directly, and any other subject shows nothing.
  ''' </summary>
  Public Sub Preview(ByVal subject As ProFi.Contracts.EPrintSubject, ByVal position As IPosition, ByVal serviceContainer As IApplicationService) Implements IPrintingItem.Preview
    m_CalculationService = serviceContainer.GetService(Of ICalculationService)


    Dim doPrint As Boolean = False
    Me.PrintAction = subject
    Select Case PrintAction
      Case EPrintSubject.Results
        doPrint = showOptionDialog(m_printOption, Nothing, True)
      Case EPrintSubject.STCList
        doPrint = True
      Case EPrintSubject.OrderList
        doPrint = True
    End Select

    ' Set before the dialog opens because the preview renders through OnBeginPrint and DrawLayout,
    ' which read both.
    Me.CurrentPosition = position
    Me.ServiceContainer = serviceContainer

    If doPrint = True Then
      ' The handlers start at the frame's page, so it is reset to 1 before each preview.
      m_pageFrame.Page = 1

      m_pageFrame.Data_Project = CType(serviceContainer.GetService(Of IDataElementService).Root.Project, IStructureProject)

      Dim previewDialog As New SellaVia.WPF.Controlls.PrintPreviewDialog.WPFPrintPreviewDialog
      previewDialog.Document = m_printDocument
      previewDialog.Zoom = m_PreviewZoom
      previewDialog.Icon = m_IconImageSource
      previewDialog.ShowInTaskbar = False
      previewDialog.Owner = System.Windows.Application.Current.MainWindow
      previewDialog.ShowDialog()
      ' Only a change above 0.001 is stored, in percent: a zoom of 1.25 is saved as "125".
      If System.Math.Abs(m_PreviewZoom - previewDialog.Zoom) > 0.001 Then
        m_PreviewZoom = previewDialog.Zoom
        Setting.SetValue("PrintPreView", "Zoom", (m_PreviewZoom * 100).ToString)
      End If

    End If
  End Sub

  ''' <summary>
  ''' Prints after the options dialog and the system print dialog; cancelling either prints nothing.
  ''' </summary>
  Public Sub Print(ByVal subject As EPrintSubject, ByVal position As IPosition, ByVal serviceContainer As IApplicationService) Implements IPrintingItem.Print
    m_CalculationService = serviceContainer.GetService(Of ICalculationService)

    Me.PrintAction = subject
    Me.CurrentPosition = position

    Me.ServiceContainer = serviceContainer
    ' The dialog gets the document and writes its edited options back into m_printOption through
    ' the ByRef parameter.
    If showOptionDialog(m_printOption, m_printDocument, False) Then
      ' Show print dialog 
      Dim dialogPrint As New System.Windows.Forms.PrintDialog
      dialogPrint.Document = m_printDocument


      m_pageFrame.Page = 1
      m_pageFrame.Data_Project = CType(serviceContainer.GetService(Of IDataElementService).Root.Project, IStructureProject)

      ' The dialog shares the document's printer settings, so MaximumPage is whatever the last job
      ' left (OnPrintPage sets it to the page count, OnBeginPrint to 1). Page selection is offered
      ' only when that maximum exceeds 1.
      dialogPrint.PrinterSettings.MinimumPage = 1
      dialogPrint.PrinterSettings.FromPage = dialogPrint.PrinterSettings.MinimumPage
      dialogPrint.PrinterSettings.ToPage = dialogPrint.PrinterSettings.MaximumPage

      If dialogPrint.PrinterSettings.MaximumPage > dialogPrint.PrinterSettings.MinimumPage Then
        dialogPrint.AllowSomePages = True
      End If


      If dialogPrint.ShowDialog() = DialogResult.OK Then
        ' A chosen start page moves the frame's counter; OnBeginPrint also sets it from FromPage
        ' when the range is SomePages.
        If dialogPrint.AllowSomePages Then
          m_pageFrame.Page = dialogPrint.PrinterSettings.FromPage
        End If
        Try
          ' Printing errors are shown in a message box and not passed on, so the range reset below
          ' still runs.
          m_printDocument.Print()
        Catch ex As Exception
          System.Windows.Forms.MessageBox.Show(ex.Message, "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        ' The range goes back to all pages after each job; these are the document's own settings,
        ' so later previews and image exports also print everything.
        dialogPrint.PrinterSettings.PrintRange = PrintRange.AllPages
        dialogPrint.PrinterSettings.FromPage = dialogPrint.PrinterSettings.MinimumPage
        dialogPrint.PrinterSettings.ToPage = dialogPrint.PrinterSettings.MaximumPage

      End If
    End If
  End Sub

  Public Sub ShowPageSettingDialog() Implements IPrintingItem.ShowPageSettingDialog
    m_pageSettings.ShowDialog()
  End Sub

  ''' <summary>
  ''' Renders the subject to page images without dialogs. In the two checked program modes it turns
  ''' on results, graphic and input options, sets fixed margins and picks the first installed
  ''' printer whose name holds both fixed markers and the service's version; these changes stay on
  ''' this instance for later jobs. The images come from GetPrintImages.
  ''' </summary>
  Public Function PrintEMF(ByVal subject As ProFi.Contracts.EPrintSubject, ByVal position As IPosition, ByVal serviceContainer As IApplicationService) As IList(Of System.Drawing.Image) Implements IPrintingItem.PrintEMF
    Me.ServiceContainer = serviceContainer
    m_CalculationService = serviceContainer.GetService(Of ICalculationService)

    Dim imbService As ImbAECService = serviceContainer.GetService(Of ImbAECService)

    Me.CurrentPosition = position
    PrintObjectText = String.Empty
    PrintAction = subject

    m_pageFrame.Data_Project = CType(serviceContainer.GetService(Of IDataElementService).Root.Project, IStructureProject)

    ' OnBeginPrint recomputes this text when the document prints, so this value holds only until
    ' then.
    PrintObjectText = position.Name

    If ProFi.Project.HdbData.StartProgramMode = EnumDictionary.ProgramMode.ProgrammModeSDB Or HdbData.StartProgramMode = EnumDictionary.ProgramMode.ProgrammModeMetal Then
      Me.m_printOption.CalculationResults = True
      Me.m_printOption.Graphic = True
      Me.m_printOption.Input = True

      m_printer.Margins.Left = 25
      m_printer.Margins.Right = 5
      m_printer.Margins.Top = 5
      m_printer.Margins.Bottom = 5

      For Each printerName As String In System.Drawing.Printing.PrinterSettings.InstalledPrinters
        If printerName.Contains("mb-") AndAlso printerName.Contains("Mbfx") AndAlso printerName.Contains(imbService.Version) Then
          m_printDocument.PrinterSettings.PrinterName = printerName
          Exit For
        End If
      Next
    End If

    ' Margin bounds are recomputed from the current margins before the frame is re-initialised, so
    ' DrawLayout uses any margins set just above.
    m_printer.SetDefaultMarginBounds(m_printDocument)
    m_pageFrame.Init(m_printer)
    m_pageFrame.Page = 1
    Dim sys_drawingImages As IList(Of System.Drawing.Image) = GetPrintImages()

    Return sys_drawingImages
  End Function

  ''' <summary>
  ''' Runs at the start of every job and rebuilds the subject from the current PrintAction, so a
  ''' subject set by Init is replaced here. The component path is computed once per job.
  ''' </summary>
  Private Sub OnBeginPrint(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintEventArgs)
    PrintObjectText = String.Empty

    m_pageFrame.WaterMarkVisible = False

    m_ComponentNames = GetComponentNames(CurrentPosition)
    Select Case Me.PrintAction
      Case EPrintSubject.Results
        PrintObjectText = Me.CurrentPosition.Name
        ' Uses m_printOption as edited in the options dialog.
        m_printSubject = New PagePrintingResults(m_printer, m_pageFrame, ServiceContainer, Me.m_printOption)
        m_pageFrame.WaterMarkText = My.Resources.Resources.NotSuccessful
        m_pageFrame.WaterMarkVisible = Not m_CalculationService.Status.OK
      Case EPrintSubject.STCList
        PrintObjectText = My.Resources.PartsListRessource.PartsList
        m_printSubject = New PagePrintingPartList(m_printer, m_pageFrame, ServiceContainer)
      Case EPrintSubject.OrderList
        PrintObjectText = My.Resources.OrderListRessource.OrderList
        Me.m_printSubject = New PagePrintingOrderList(m_printer, m_pageFrame, ServiceContainer)
    End Select
    m_pageFrame.AddInfo = ""

    m_pageFrame.ColorBlackWhite = m_printSubject.ColorBlackWhite

    m_printDocument.DocumentName = "ProFi"

    ' Starts at 1 and is raised to the subject's page count by OnPrintPage after each page.
    m_printDocument.PrinterSettings.MaximumPage = 1
    If m_printDocument.PrinterSettings.PrintRange = PrintRange.SomePages Then
      ' FromPage is floored at 1: a FromPage of 0 starts at page 1.
      m_pageFrame.Page = System.Math.Max(1, m_printDocument.PrinterSettings.FromPage)
    End If

    ' Side notation and date are captured per job from the options.
    printSideNotation = m_printOption.PrintSideNotation

    m_pageFrame.Date = m_printOption.Date


    SetAddressText()


  End Sub
  ''' <summary>
  ''' Slash-separated path of the selected tree element, built in OnBeginPrint and shown in the
  ''' results header by DrawLayout.
  ''' </summary>
  Private m_ComponentNames As String = String.Empty

  ''' <summary>
  ''' Draws one page: layout first, then the subject, then the watermark over both. For AllPages the
  ''' stop test uses MaximumPage, just set to the subject's count, so with 4 pages the fourth call
  ''' ends the job. For SomePages printing stops when the page reaches ToPage: FromPage 2 and ToPage
  ''' 3 print pages 2 and 3.
  ''' </summary>
  Private Sub OnPrintPage(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
    Dim page As Integer = 0
    Select Case e.PageSettings.PrinterSettings.PrintRange
      Case PrintRange.SomePages, PrintRange.AllPages
        page = m_pageFrame.Page
    End Select

    DrawLayout(e, page)

    m_printSubject.Draw(e.Graphics, page)
    m_pageFrame.OutTextWatermark(e.Graphics)
    m_printDocument.PrinterSettings.MaximumPage = m_printSubject.PageCount
    Select Case e.PageSettings.PrinterSettings.PrintRange
      Case PrintRange.SomePages
        e.HasMorePages = page < e.PageSettings.PrinterSettings.ToPage
      Case PrintRange.AllPages
        e.HasMorePages = m_pageFrame.Page < e.PageSettings.PrinterSettings.MaximumPage
    End Select

    m_pageFrame.Page += 1
  End Sub

  ''' <summary>
  ''' Resets the counter and drops the subject so the next job starts from page 1 with a freshly
  ''' built subject.
  ''' </summary>
  Private Sub OnEndPrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs)
    m_pageFrame.Page = 1
    m_printSubject = Nothing
  End Sub

  ''' <summary>
  ''' The dialog's options are written back through ByRef even on cancel; the result is True only
  ''' when the dialog returns OK.
  ''' </summary>
  Private Function showOptionDialog(ByRef options As IPrintOption, ByVal document As PrintDocument, ByVal isPreview As Boolean) As Boolean
    Dim accept As Boolean = False

    Using dialogOptions As New ResultsPrintOptions(options, isPreview)
      dialogOptions.PrintDocument = document
      accept = (dialogOptions.ShowDialog() = DialogResult.OK)
      options = dialogOptions.PrintOptions
    End Using

    Return accept
  End Function

  Private Sub SetAddressText()
    m_pageFrame.TextDALNONO_LANLADEX = ""
    m_pageFrame.Copyright = Chr(32) & Chr(32) & Chr(32) & Chr(32) & Chr(32) & "© Example Systems GmbH - Musterweg 1 - D-00000 Musterstadt - Tel.: 0 00 00 / 00 00 0 - www.vendor.example"
  End Sub

  ''' <summary>
  ''' Prints through a PreviewPrintController, which records each page as an image instead of
  ''' sending it to the printer, and returns those images in page order. The previous controller is
  ''' restored in Finally, so a failure while printing does not leave preview mode set. The same
  ''' page handlers run, so subject, position and service container must be set first.
  ''' </summary>
  Public Function GetPrintImages() As IList(Of System.Drawing.Image) Implements IPrintingItem.GetPrintImages
    Dim images As New List(Of System.Drawing.Image)

    Dim previousController As PrintController = m_printDocument.PrintController

    Dim previewController As New PreviewPrintController
    m_printDocument.PrintController = previewController
    Try
      m_printDocument.Print()
    Finally
      m_printDocument.PrintController = previousController
    End Try

    Dim pageInfos As PreviewPageInfo() = previewController.GetPreviewPageInfo()
    For i As Integer = 0 To pageInfos.GetUpperBound(0)
      images.Add(pageInfos(i).Image)
    Next

    Return images
  End Function

  ''' <summary>
  ''' Draws in millimetres: two logos in the header, a border round the margin bounds, version, page
  ''' number and date below it, project lines and, for results, component and position in the
  ''' header, and the project's contact details rotated up the left edge.
  ''' </summary>
  Private Sub DrawLayout(ByVal e As System.Drawing.Printing.PrintPageEventArgs, ByVal page As Integer)
    ' Draw header and footer 
    e.Graphics.PageUnit = GraphicsUnit.Millimeter
    e.Graphics.PageScale = 1

    ' Create pen 

    Dim framePen As New Pen(System.Drawing.Color.Black, 0.75F)

    ' Header height 
    Dim h1 As Single = m_pageFrame.Header_Height
    ' A vertical divider is drawn part1 (50 mm) from the right margin; part2 (40 mm) bounds the
    ' logo sizes.
    Dim part1 As Single = 50
    Dim part2 As Single = 40


    Dim proFiLogo As System.Drawing.Bitmap = My.Resources.Resources.ProFi
    ' The grayscale copy replaces the colour bitmap, which is disposed at once.
    If (Me.PrintOptions.ColorBlackWhite) Then
      Dim colorLogo As System.Drawing.Bitmap = proFiLogo
      proFiLogo = proFiLogo.GrayScaleGdi()
      colorLogo.Dispose()
    End If
    ' Pixels become millimetres through the image resolution: 300 px at 96 dpi is 300 / 96 × 25.4
    ' ≈ 79.4 mm.
    Dim proFiLogoWidth As Single = CType(proFiLogo.Width / proFiLogo.HorizontalResolution * 25.4, Single)
    Dim proFiLogoHeight As Single = CType(proFiLogo.Height / proFiLogo.VerticalResolution * 25.4, Single)
    ' Scaled uniformly to fit a square of part2 / 3 − 1 ≈ 12.3 mm: a 79.4 × 20 mm logo gets zoom
    ' 12.33 / 79.4 ≈ 0.155, giving about 12.3 × 3.1 mm.
    Dim proFiLogoZoom As Single = System.Math.Min((part2 / 3 - 1) / proFiLogoWidth, (part2 / 3 - 1) / proFiLogoHeight)
    proFiLogoWidth *= proFiLogoZoom
    proFiLogoHeight *= proFiLogoZoom
    ' Its right edge sits 5 mm left of the divider column, and it is centred vertically in the
    ' header.
    Dim proFiLogoRectangle As New Rectangle(CType(m_printer.MarginBounds.Right - proFiLogoWidth - part1 - 5, Integer), CType(m_printer.MarginBounds.Top + ((h1 - proFiLogoHeight) / 2), Integer),
                   CType(proFiLogoWidth, Integer), CType(proFiLogoHeight, Integer))
    e.Graphics.DrawImage(proFiLogo, proFiLogoRectangle, 0, 0, CType(proFiLogo.Width, Integer), CType(proFiLogo.Height, Integer), GraphicsUnit.Pixel)

    proFiLogo.Dispose()
    proFiLogo = My.Resources.Resources.PRIRIRA_Logo
    proFiLogoWidth = CType(proFiLogo.Width / proFiLogo.HorizontalResolution * 25.4, Single)
    proFiLogoHeight = CType(proFiLogo.Height / proFiLogo.VerticalResolution * 25.4, Single)
    ' The second logo fits within part2 − 1 mm wide and h1 − 1 mm high.
    proFiLogoZoom = System.Math.Min((part2 - 1) / proFiLogoWidth, (h1 - 1) / proFiLogoHeight)
    proFiLogoWidth *= proFiLogoZoom
    proFiLogoHeight *= proFiLogoZoom
    ' Its right edge sits (part1 − part2) / 2 = 5 mm from the right margin, so a logo of full
    ' part2 width is centred in the part1 column.
    proFiLogoRectangle = New Rectangle(CType(m_printer.MarginBounds.Right - proFiLogoWidth - (part1 - part2) / 2, Integer), CType(m_printer.MarginBounds.Top + ((h1 - proFiLogoHeight) / 2), Integer),
                   CType(proFiLogoWidth, Integer), CType(proFiLogoHeight, Integer))
    e.Graphics.DrawImage(proFiLogo, proFiLogoRectangle, 0, 0, CType(proFiLogo.Width, Integer), CType(proFiLogo.Height, Integer), GraphicsUnit.Pixel)

    proFiLogo.Dispose()
    Dim rect As New Rectangle(m_printer.MarginBounds.Left, m_printer.MarginBounds.Top, m_printer.MarginBounds.Width, m_printer.MarginBounds.Height)
    e.Graphics.DrawRectangle(framePen, rect)

    If ProFi.Project.HdbData.StartProgramMode = EnumDictionary.ProgramMode.FriLoEditor Then
      Call New SellaVia.FString().Draw($"{Version} (FriLo) – www.vendor.example", e.Graphics, m_pageFrame.Font, Brushes.Black, m_printer.MarginBounds.Left, m_printer.MarginBounds.Bottom + 1)
    Else
      Call New SellaVia.FString().Draw($"{Version} – www.vendor.example", e.Graphics, m_pageFrame.Font, Brushes.Black, m_printer.MarginBounds.Left, m_printer.MarginBounds.Bottom + 1)
    End If

    Dim printNumber As String = String.Empty
    ' printSideNotation is set in OnBeginPrint.
    If printSideNotation.Enabled Then

      ' Gives the page caption, then prefix, a separator if the prefix is non-empty, the number, a
      ' separator if the suffix is non-empty, and the suffix. The number is offset by the start
      ' number: start 10 on page 3 gives 12, so prefix "A", separator "-" and no suffix give the
      ' caption followed by "A-12".
      printNumber = String.Format("{5} {0}{3}{1}{4}{2}", printSideNotation.SidePreFix, printSideNotation.SideStartNumber + page - 1, printSideNotation.SideSuffix,
                                  IIf((printSideNotation.SidePreFix.Length > 0), printSideNotation.Separator, String.Empty),
                                  IIf((printSideNotation.SideSuffix.Length > 0), printSideNotation.Separator, String.Empty),
                                  My.Resources.InputRessource.Page)
    End If
    ' Centred below the border: left + (border width − text width) / 2.
    Call New SellaVia.FString().Draw(printNumber, e.Graphics, m_pageFrame.Font, Brushes.Black, m_printer.MarginBounds.Left + (m_printer.MarginBounds.Right - m_printer.MarginBounds.Left - New SellaVia.FString().Measure(printNumber, e.Graphics, m_pageFrame.Font)) / 2, m_printer.MarginBounds.Bottom + 1)
    ShortDate = m_printOption.Date.ToShortDateString
    ' Right-aligned by moving the start left by the measured width.
    Call New SellaVia.FString().Draw(ShortDate, e.Graphics, m_pageFrame.Font, Brushes.Black, m_printer.MarginBounds.Right - New SellaVia.FString().Measure(ShortDate, e.Graphics, m_pageFrame.Font), m_printer.MarginBounds.Bottom + 1)

    ' Horizontal line closing the header at height h1.
    Dim pointTopLeft As New PointF(m_printer.MarginBounds.Left, m_printer.MarginBounds.Top + h1)
    Dim pointTopRight As New PointF(pointTopLeft.X + m_printer.MarginBounds.Width, pointTopLeft.Y)
    e.Graphics.DrawLine(framePen, pointTopLeft, pointTopRight)

    ' Vertical divider part1 from the right, splitting the header.
    pointTopLeft = New PointF(pointTopRight.X - part1, m_printer.MarginBounds.Top)
    pointTopRight = New PointF(pointTopRight.X - part1, m_printer.MarginBounds.Top + h1)
    e.Graphics.DrawLine(framePen, pointTopLeft, pointTopRight)

    ' Row pitch: the header height less 1.5 mm split into 5 rows; with h1 = 26 mm each row is 4.9
    ' mm.
    Dim proFiLeftCaptionCount As Single = (h1 - 1.5F) / 5
    ' Values start 10 mm right of the wider of the two captions, so project and position values
    ' line up.
    Dim proFiLeftCaptionWidth As Single = System.Math.Max(New SellaVia.FString().Measure($"{My.Resources.Resources.Project} :", e.Graphics, m_pageFrame.Font), New SellaVia.FString().Measure($"{My.Resources.Resources.Position} :", e.Graphics, m_pageFrame.Font)) + 10
    Dim data_project As ProjectData = CType(ServiceContainer.GetService(Of IDataElementService).Root.Project, ProjectData)
    Dim position As Integer = 0
    Call New SellaVia.FString().Draw($"{My.Resources.Resources.Project} :", e.Graphics, m_pageFrame.Font, Brushes.Black, m_printer.MarginBounds.Left + 10, m_printer.MarginBounds.Top + 1)
    ' Only non-empty BP entries take a row, so blank ones leave no gap; the Project caption stays
    ' on the first row either way.
    If (data_project.BP(0).Length > 0) Then
      Call New SellaVia.FString().Draw(data_project.BP(0), e.Graphics, m_pageFrame.Font, Brushes.Black, m_printer.MarginBounds.Left + proFiLeftCaptionWidth, m_printer.MarginBounds.Top + 1 + proFiLeftCaptionCount * position)
      position += 1
    End If
    If (data_project.BP(1).Length > 0) Then
      Call New SellaVia.FString().Draw(data_project.BP(1), e.Graphics, m_pageFrame.Font, Brushes.Black, m_printer.MarginBounds.Left + proFiLeftCaptionWidth, m_printer.MarginBounds.Top + 1 + proFiLeftCaptionCount * position)
      position += 1
    End If
    If (data_project.BP(2).Length > 0) Then
      Call New SellaVia.FString().Draw(data_project.BP(2), e.Graphics, m_pageFrame.Font, Brushes.Black, m_printer.MarginBounds.Left + proFiLeftCaptionWidth, m_printer.MarginBounds.Top + 1 + proFiLeftCaptionCount * position)
      position += 1
    End If

    If (Me.PrintAction = EPrintSubject.Results) Then
      ' With no BP line drawn, the component line still skips the first row, where the Project
      ' caption is.
      If (position = 0) Then
        position += 1
      End If
      Call New SellaVia.FString().Draw($"{My.Resources.Resources.Component} : {Me.m_ComponentNames}", e.Graphics, m_pageFrame.Font, Brushes.Black, m_printer.MarginBounds.Left + 10, m_printer.MarginBounds.Top + 1 + proFiLeftCaptionCount * position)
      position += 1

      Dim anzahl As String = String.Empty
      ' The multiplicity is shown only when Common holds more than one entry.
      If CurrentPosition.Common.Count > 1 Then
        anzahl = $"      ({CurrentPosition.Common.Count} {My.Resources.Resources.times})"
      End If
      Call New SellaVia.FString().Draw($"{My.Resources.Resources.Position} :", e.Graphics, m_pageFrame.Font, Brushes.Black, m_printer.MarginBounds.Left + 10, m_printer.MarginBounds.Top + 1 + proFiLeftCaptionCount * position)
      Call New SellaVia.FString().Draw($"{m_position.Name}{anzahl}", e.Graphics, m_pageFrame.Font, Brushes.Black, m_printer.MarginBounds.Left + proFiLeftCaptionWidth, m_printer.MarginBounds.Top + 1 + proFiLeftCaptionCount * position)
    End If

    ' Draw footer 
    Dim state As System.Drawing.Drawing2D.GraphicsState = e.Graphics.Save
    ' Moves the origin to the bottom-left margin corner, one text line height further left; the
    ' −90° rotation makes the text run upwards outside the left border.
    e.Graphics.TranslateTransform(m_printer.MarginBounds.Left - e.Graphics.MeasureString("ABC", m_pageFrame.Font).Height, m_printer.MarginBounds.Top + m_printer.MarginBounds.Height - 0)
    e.Graphics.RotateTransform(-90)

    ' Each present field is joined with ", " only if text precedes it, so empty fields leave no
    ' stray commas: only company and phone give "Company, Phone".
    Dim footerText As String = String.Empty
    If data_project.Company.Length > 0 Then
      footerText += data_project.Company
    End If
    If footerText.Length > 0 AndAlso data_project.Street.Length > 0 Then
      footerText += ", "
    End If
    If data_project.Street.Length > 0 Then
      footerText += data_project.Street
    End If
    If footerText.Length > 0 AndAlso data_project.PostalCodeAndCity.Length > 0 Then
      footerText += ", "
    End If
    If data_project.PostalCodeAndCity.Length > 0 Then
      footerText += data_project.PostalCodeAndCity
    End If
    If footerText.Length > 0 AndAlso data_project.Phone.Length > 0 Then
      footerText += ", "
    End If
    If data_project.Phone.Length > 0 Then
      footerText += data_project.Phone
    End If
    If footerText.Length > 0 AndAlso data_project.Website.Length > 0 Then
      footerText += ", "
    End If
    If data_project.Website.Length > 0 Then
      footerText += data_project.Website
    End If
    If footerText.Length > 0 AndAlso data_project.Editor.Length > 0 Then
      footerText += ", "
    End If
    If data_project.Editor.Length > 0 Then
      footerText += data_project.Editor
    End If

    Call New SellaVia.FString().Draw(footerText, e.Graphics, m_pageFrame.Font, Brushes.Black, 0, 0)

    ' Restoring the state keeps the subject's later drawing free of the rotation.
    e.Graphics.Restore(state)

    framePen.Dispose()
  End Sub

  ''' <summary>
  ''' Builds the path from the data root's selected element: for a selected position, the path of
  ''' its parent component; for a selected component, its ancestors' path followed by its own text.
  ''' Returns empty when there is no root, no selection, or the selection is neither type.
  ''' </summary>
  Private Function GetComponentNames(ByVal position As HDBPosition) As String
    Dim result As String = String.Empty

    Dim _Data As StructureData = Nothing
    _Data = m_serviceContainer.GetService(Of IDataElementService)?.Root
    If _Data Is Nothing OrElse _Data.SelectedElement Is Nothing Then
      Return String.Empty
    End If
    If TypeOf (_Data.SelectedElement) Is StructurePosition Then
      result = GetParentName(CType(_Data.SelectedElement, StructurePosition).Parent())
    ElseIf TypeOf (_Data.SelectedElement) Is StructureComponent Then
      Dim parentname As String = GetParentName(CType(_Data.SelectedElement, StructureComponent).Parent)
      If parentname.Length > 0 Then
        result = $"{parentname}/{CType(_Data.SelectedElement, StructureComponent).Text}"
      Else
        result = $"{CType(_Data.SelectedElement, StructureComponent).Text}"
      End If
    End If

    Return result
  End Function

  ''' <summary>
  ''' Recurses upward while the next parent has non-empty text, so the path stops below the first
  ''' unnamed ancestor: a chain of an unnamed root, A and B gives "A/B" for B.
  ''' </summary>
  Private Function GetParentName(ByVal parent As StructureComponent) As String
    Dim result As String = parent.Text
    If parent?.Parent IsNot Nothing AndAlso parent.Parent.Text.Length > 0 Then
      result = $"{GetParentName(parent.Parent)}/{result}"
    End If
    Return result
  End Function

End Class
