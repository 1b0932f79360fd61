Imports System.Drawing.Printing
Imports System.IO
Imports System.Threading
Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports ProFi.Arrangement
Imports ProFi.Contracts
Imports ProFi.Project
Imports Pririra.Contracts
Imports SellaVia.Measurement

''' <summary>
''' ProFi's printing as the program joins it: the services from ProFi.exe.config, the position as the
''' view controller's model, calculated, then printed. The dialogs before a print are WinForms and WPF
''' windows; the tests take the document they would hand on, as PrintingItem.Print does after them.
''' Prints go to the PDF printer of CUPS (.ci/run).
''' </summary>
<TestClass()> Public Class PrintingTests

    Private Shared ReadOnly Property Services As IApplicationService
        Get
            Return ApplicationServices.Instance
        End Get
    End Property

    <ClassInitialize()> Public Shared Sub StartProgram(context As TestContext)
        ' ProFi.exe as the entry assembly, whose description the page footer reads.
        If Reflection.Assembly.GetEntryAssembly() Is Nothing Then
            AppDomain.CurrentDomain.ExecuteAssembly(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "ProFi.exe"))
            Environment.ExitCode = 0
        End If
    End Sub

    Private Shared Function Position(name As String, code As String, unitCase As Integer, h As Double, vEd As Double, withOpening As Boolean, Optional slabType As EnumDictionary.SlabTyp = EnumDictionary.SlabTyp.Slab) As HDBPosition
        Dim p As New HDBPosition With {.Text = name}
        p.Common.DesignCode = code
        p.Common.UnitCase = unitCase
        p.Common.Product = EProduct.Pririra
        p.Geometry.Slab.SlabType = slabType
        p.Geometry.Slab.Concrete = "C25/30"
        p.Geometry.Slab.h.Value(Linear.cm) = h
        p.Geometry.Slab.dm.Value(Linear.cm) = h - 4
        p.Geometry.Slab.ReinforcementInputOptionIndex = EInputOptionsReinforcement.Ratio
        CType(p.Geometry.Slab.RhoProvider, rhoSimple).Rho = 1.0
        p.Geometry.Column.a.Value(Linear.cm) = 40
        p.Geometry.Column.b.Value(Linear.cm) = 40
        p.Geometry.Column.IsEdgeDown = unitCase <> 1
        p.Loads.StaticLoad.VEd.Value(Pointload.kN) = vEd
        If withOpening Then p.Geometry.OpeningsList.Add(New Opening(Linear.Create(20, Linear.cm), Linear.Create(20, Linear.cm), Linear.Create(80, Linear.cm), Linear.Create(0, Linear.cm)))
        Return p
    End Function

    ''' <summary>
    ''' An ETA inner column with an opening, an ETAD edge column in a double slab, and one whose calculation fails.
    ''' </summary>
    Private Shared ReadOnly Property Positions As HDBPosition()
        Get
            Return {Position("ETAinner", "ETA", 1, 26, 900, True), Position("ETADedge", "ETAD", 2, 26, 450, False, EnumDictionary.SlabTyp.Double), Position("ETAfails", "ETA", 1, 14, 3000, False)}
        End Get
    End Property

    Private Shared Function Calculated(p As HDBPosition) As HDBPosition
        Services.GetService(Of IViewController)().Model = p
        Services.GetService(Of ICalculationService)().Start()
        Return p
    End Function

    Private Shared Function Item() As PrivateObject
        Return New PrivateObject(New PrivateObject(Services.GetService(Of IPrintingService)()).GetProperty("PrintingItem"))
    End Function

    Private Shared Function Flat(text As String) As String
        Return String.Concat(text.Where(Function(c) Not Char.IsWhiteSpace(c)))
    End Function

    ''' <summary>
    ''' Prints the printing item's document as PrintingItem.Print does once its dialogs are confirmed,
    ''' and gives the text (without blanks) of the new PDF that holds the marker.
    ''' </summary>
    Private Shared Function PrintToPdf(subject As EPrintSubject, p As IPosition, marker As String) As String
        Dim folder = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Personal), "PDF")
        Dim before = If(Directory.Exists(folder), Directory.GetFiles(folder, "*.pdf"), New String() {})
        Dim printing = Item()
        printing.SetFieldOrProperty("m_CalculationService", Services.GetService(Of ICalculationService)())
        printing.SetProperty("PrintAction", subject)
        printing.SetProperty("CurrentPosition", p)
        printing.SetProperty("ServiceContainer", Services)
        Dim frame = CType(printing.GetField("m_pageFrame"), SellaVia.PageFrame)
        frame.Page = 1
        frame.Data_Project = Services.GetService(Of IDataElementService)().Root.Project
        CType(printing.GetField("m_printDocument"), PrintDocument).Print()
        Return NewPdf(folder, before, marker)
    End Function

    Private Shared lastPdf As String

    ''' <summary>The light grey (watermark) pixels in the lower half of the last PDF's first page at 20 dpi.</summary>
    Private Shared Function LowerHalfGrey() As Integer
        Dim info As New ProcessStartInfo("pdftoppm", "-r 20 -gray -singlefile -f 1 """ & lastPdf & """") With {.RedirectStandardOutput = True, .UseShellExecute = False}
        Dim pgm As New MemoryStream()
        Process.Start(info).StandardOutput.BaseStream.CopyTo(pgm)
        Return pgm.ToArray().Skip(CInt(pgm.Length / 2)).Count(Function(v) v > 200 AndAlso v < 240)
    End Function

    ''' <summary>The box (left, top, right, bottom in points) of a word on page 2 of the last PDF.</summary>
    Private Shared Function WordBox(word As String) As Double()
        Dim info As New ProcessStartInfo("pdftotext", "-bbox -f 2 -l 2 """ & lastPdf & """ -") With {.RedirectStandardOutput = True, .UseShellExecute = False}
        Dim line = Process.Start(info).StandardOutput.ReadToEnd().Split(ChrW(10)).First(Function(l) l.EndsWith(">" & word & "</word>"))
        Return Text.RegularExpressions.Regex.Matches(line, "[\d.]+").Cast(Of Text.RegularExpressions.Match)().Select(Function(m) Double.Parse(m.Value, Globalization.CultureInfo.InvariantCulture)).ToArray()
    End Function

    ''' <summary>The share of the slab's grey (200) among the pixels of a box on page 2 of the last PDF at 72 dpi.</summary>
    Private Shared Function GreyShare(b As Double()) As Double
        Dim info As New ProcessStartInfo("pdftoppm", String.Format("-r 72 -gray -f 2 -l 2 -x {0:0} -y {1:0} -W {2:0} -H {3:0} ""{4}""", b(0), b(1), b(2) - b(0), b(3) - b(1), lastPdf)) With {.RedirectStandardOutput = True, .UseShellExecute = False}
        Dim pgm As New MemoryStream()
        Process.Start(info).StandardOutput.BaseStream.CopyTo(pgm)
        Return pgm.ToArray().Count(Function(v) v > 195 AndAlso v < 205) / ((b(2) - b(0)) * (b(3) - b(1)))
    End Function

    Private Shared Function NewPdf(folder As String, before As String(), ParamArray markers As String()) As String
        For i = 1 To 90
            Thread.Sleep(1000)
            For Each pdf In If(Directory.Exists(folder), Directory.GetFiles(folder, "*.pdf"), New String() {}).Except(before)
                Dim info As New ProcessStartInfo("pdftotext", """" & pdf & """ -") With {.RedirectStandardOutput = True, .UseShellExecute = False}
                Dim text = Flat(Process.Start(info).StandardOutput.ReadToEnd())
                If markers.All(Function(m) text.Contains(m)) Then
                    lastPdf = pdf
                    Return text
                End If
            Next
        Next
        Assert.Fail("No PDF with " & String.Join(", ", markers) & " from the PDF printer")
        Return Nothing
    End Function

    <TestMethod()> Public Sub ReportOfCalculatedPositionsIsPrintedWithTheirValues()
        For Each p In Positions
            Services.GetService(Of IDesignCodeService)().SetCodeAsString(p.Common.DesignCode) ' as selecting the position does
            Calculated(p)
            Dim ok = Services.GetService(Of ICalculationService)().Status.OK
            Dim text = PrintToPdf(EPrintSubject.Results, p, p.Text)
            Assert.AreEqual(Not ok, CType(Item().GetField("m_pageFrame"), SellaVia.PageFrame).WaterMarkVisible, p.Text)
            StringAssert.Contains(text, Flat(p.Loads.StaticLoad.VEd.Value(Pointload.kN).ToString("0.0") & " kN"), p.Text)
            StringAssert.Contains(text, "d=" & (p.Geometry.Slab.dm.Value(Linear.cm)).ToString() & "cm", p.Text)
            If ok Then
                StringAssert.Contains(text, "M1:", p.Text)
                ' VRd,c against β·VEd, and each ring's provided and required As (mm², printed in cm²).
                Dim r = CType(p.Results, IETAMultipleResults).StaticResults
                Dim expected = {"·d=" & r.InnerPerimeter.VRdc.ToString("0.0") & "kN<" & (r.BetaFactor * p.Loads.StaticLoad.VEd.Value(Pointload.kN)).ToString("0.0") & "kN=VEd·β"}.Concat(
                    r.AsReq.Select(Function(a, i) (r.Arrangement.AsProv(i) / 100).ToString("0.0") & (a / 100).ToString("0.0")))
                Assert.AreEqual("", String.Join(" ", expected.Where(Function(e) Not text.Contains(e))), p.Text)
                If p.Geometry.OpeningsList.Count > 0 Then
                    ' Page 2: the opening's dimension text "xs" as high as in the preview (Arial 7), the plan's title off its grey slab,
                    ' its lines about as wide as in the preview, leaving its slab grey (0.57 with pens four times too wide).
                    Assert.AreEqual(6.7, WordBox("xs")(3) - WordBox("xs")(1), 1.3, "xs")
                    Assert.IsTrue(GreyShare(WordBox("Plan")) < 0.25, "The plan covers its title")
                    Assert.IsTrue(GreyShare({WordBox("Plan")(0), WordBox("Plan")(3), WordBox("xs")(2), WordBox("xs")(1)}) > 0.63, "The plan's lines print too wide")
                ElseIf p.Geometry.Slab.SlabType = EnumDictionary.SlabTyp.Double Then
                    ' Page 2: the double slab's note above the plan's topmost text (the girders' spacing 18).
                    Assert.IsTrue(WordBox("Shown")(3) <= WordBox("18")(1), "The plan covers the double slab's note")
                End If
            Else
                Assert.IsTrue(LowerHalfGrey() > 200, "The watermark is not on the printed page")
                ' Error 1060 with the girder height h − co − cu = 140 − 25 − 25 mm, under the heading with its code.
                Assert.IsTrue(text.Contains("2013(EU)"), "The heading does not end in (EU) on the page")
                Assert.IsTrue(text.Contains("heightof90mmfallsbelow"), "The required girder height is not printed")
            End If
        Next
    End Sub

    <TestMethod()> Public Sub OpeningsAreListedInTheFormatOfTheirUnit()
        Dim p = Position("ETAopening", "ETA", 1, 26, 900, False)
        p.Geometry.OpeningsList.Add(New Opening(Linear.Create(12.34, Linear.cm), Linear.Create(20, Linear.cm), Linear.Create(80, Linear.cm), Linear.Create(0, Linear.cm)))
        Services.GetService(Of IDesignCodeService)().SetCodeAsString(p.Common.DesignCode)
        ' Opening 1 with dx, dy, xs and ys in cm, one decimal at most (12.34 as 12.3).
        Assert.IsTrue(PrintToPdf(EPrintSubject.Results, Calculated(p), p.Text).Contains("112.320800"), "Opening 1 is not listed as 1 12.3 20 80 0")
    End Sub

    <TestMethod()> Public Sub PreviewPagesAreSavedAsImages()
        Dim folder = Path.Combine(Path.GetTempPath(), "ProFiPrintingTests", Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        Calculated(Positions(0))
        Dim printing = Services.GetService(Of IPrintingService)()
        printing.PrintImage(EPrintSubject.Results, Path.Combine(folder, "Page.png"))
        printing.PrintEmf(EPrintSubject.Results, folder, "Page")
        Dim pngs = Directory.GetFiles(folder, "Page*.png")
        Assert.IsTrue(pngs.Length >= 2, String.Join(" ", Directory.GetFiles(folder)))
        Assert.AreEqual(pngs.Length, Directory.GetFiles(folder, "Page*.emf").Length)
        Using page = Image.FromFile(pngs.OrderBy(Function(f) f).First())
            Assert.IsTrue(page.Height > page.Width)
        End Using
        ' An enhanced metafile whose frame (0.01 mm) is the A4 page of the preview.
        Dim emf = File.ReadAllBytes(Directory.GetFiles(folder, "Page*.emf").First())
        Assert.AreEqual(&H464D4520, BitConverter.ToInt32(emf, 40))
        Assert.AreEqual(21000, BitConverter.ToInt32(emf, 32), 300)
        Assert.AreEqual(29700, BitConverter.ToInt32(emf, 36), 300)
    End Sub

    <TestMethod()> Public Sub FailedRefreshOfThePreviewImagesPutsThePrintOptionsBack()
        Dim printing = Services.GetService(Of IPrintingService)()
        Dim options = printing.Options
        Services.GetService(Of IViewController)().Model = Nothing ' no position: the render throws
        Try
            printing.PrintImagesRefresh()
        Catch ex As NullReferenceException
        End Try
        Assert.AreSame(options, printing.Options)
        ' Print and PreView wait while this is set.
        Assert.IsFalse(CBool(New PrivateObject(printing).GetField("isPrintImagesRefresh")))
    End Sub

    <TestMethod()> Public Sub NorwegianShortPrintoutIsThatOfTheLatticeGirders()
        Dim p = Position("NORshort", "ETANOR", 1, 26, 900, False)
        p.Geometry.Slab.Concrete = "B35"
        Services.GetService(Of IDesignCodeService)().SetCodeAsString(p.Common.DesignCode)
        Dim options = Services.GetService(Of IPrintingService)().Options
        Dim longPrinting = options.LongPrinting
        options.LongPrinting = False
        Try
            ' Not the stud rails' short page: the girders' results at the outer perimeter.
            StringAssert.Contains(PrintToPdf(EPrintSubject.Results, Calculated(p), p.Text), "ResultsAtTheOuterPerimeter")
        Finally
            options.LongPrinting = longPrinting
        End Try
    End Sub

    <TestMethod()> Public Sub ReinforcementRatioIsPrintedBeforeTheCalculation()
        Dim p = Position("ETAinput", "ETA", 1, 26, 900, False)
        Services.GetService(Of IDesignCodeService)().SetCodeAsString(p.Common.DesignCode)
        Services.GetService(Of IViewController)().Model = p ' a new position, not yet calculated
        Dim options = Services.GetService(Of IPrintingService)().Options
        Dim longPrinting = options.LongPrinting
        Try
            For Each isLong In {True, False}
                options.LongPrinting = isLong
                ' The ratio's line with As = ρ·d = 22 cm²/m, no maximum without a result.
                StringAssert.Contains(PrintToPdf(EPrintSubject.Results, p, p.Text), "22.0cm²/m)", "Long printing " & isLong)
            Next
            ' The short printout's ratio line under the reinforcement areas.
            p.Geometry.Slab.ReinforcementInputOptionIndex = ProFi.Project.EInputOptionsReinforcement.Area
            StringAssert.Contains(PrintToPdf(EPrintSubject.Results, p, p.Text), "Rho=0.46%")
        Finally
            options.LongPrinting = longPrinting
        End Try
    End Sub

    <TestMethod()> Public Sub MarginsOfThePageSetupAreKeptForTheNextPrint()
        Dim printer = CType(Item().GetField("m_printer"), SellaVia.Print_PHYSICAL)
        Dim left = printer.Margins.Left
        Try
            ' OK in the page setup dialog with nothing changed keeps every margin.
            Dim before = printer.Margins.ToString()
            Dim ok As New Windows.Forms.Timer With {.Interval = 300}
            AddHandler ok.Tick, Sub()
                                    ok.Stop()
                                    Windows.Forms.Application.OpenForms.Cast(Of Windows.Forms.Form)().Last().AcceptButton.PerformClick()
                                End Sub
            ok.Start()
            Call New PrivateObject(Item().GetField("m_pageSettings")).Invoke("ShowDialog")
            Assert.AreEqual(before, printer.Margins.ToString())
            ' As the page setup dialog takes its margins on OK.
            printer.Margins.Left = 35
            Call New PrivateObject(Item().GetField("m_pageSettings")).Invoke("SetSettings")
            Dim nextPrint = New PrivateObject(New ProFi.Printing.PrintingItem())
            Dim nextPrinter = CType(nextPrint.GetField("m_printer"), SellaVia.Print_PHYSICAL)
            Assert.AreEqual(35, nextPrinter.Margins.Left)
            Assert.AreEqual(35, nextPrinter.MarginBounds.Left)
            Assert.AreEqual(printer.Margins.Right, nextPrinter.Margins.Right)
        Finally
            printer.Margins.Left = left
            Call New PrivateObject(Item().GetField("m_pageSettings")).Invoke("SetSettings")
        End Try
    End Sub

    <TestMethod()> Public Sub PartsListIsPrintedFromThePartsListService()
        Dim controller = Services.GetService(Of IViewController)()
        controller.Root.Clear()
        For Each entry In {("P1", "HDB-N 10/130-2/250"), ("P2", "HDB-N 12/160-3/300")}
            Dim p As New HDBPosition With {.Text = entry.Item1}
            p.RailList = New StudrailList(Services)
            Dim rail As New Studrail()
            Dim element As New StudrailElement()
            element.Create(0, 0, entry.Item2, EnumDictionary.HDBArt.HDB20)
            rail.Elements.Add(element)
            p.RailList.Add(rail)
            controller.Add(p, True)
        Next
        Dim manager As Object = Services.GetService(Of IPartsListManager)()
        Dim partsList = GetType(ProFi.PartsList.Factories.PartsListManagerFactory).Assembly
        ' The positions and the list as the parts-list wizard leaves them (the wizard is WPF).
        Activator.CreateInstance(partsList.GetType("ProFi.PartsList.ViewModel.TreeViewViewModel"), New Object() {Nothing})
        Call New PrivateObject(manager).SetProperty("PartsListy", Activator.CreateInstance(partsList.GetType("ProFi.PartsList.PartsList.PartsList"), New Object() {manager.Positions}))
        Dim text = PrintToPdf(EPrintSubject.STCList, Nothing, "HDB-N12/160-3/300")
        StringAssert.Contains(text, "P1")
        StringAssert.Contains(text, "HDB-N10/130-2/250")
    End Sub

    <TestMethod()> Public Sub OrderListIsPrintedWithItsHeaderAndThePositionsElementsAndKeptInTheProjectFile()
        Dim controller = Services.GetService(Of IViewController)()
        controller.Root.Clear()
        controller.Add(Calculated(Position("OL1", "ETA", 1, 26, 900, False)), True)
        Dim p = CType(controller.Root.RootComponent.List.Last(), HDBPosition)
        Dim orderList = Services.GetService(Of IOrderListService)()
        Dim header As New Xml.XmlDocument()
        header.LoadXml("<HDB><ORDER_LIST><HEADER><ListNo value=""L-4711""/><DrawingNo value=""D-0815""/>" &
            "<Company><Name value=""Baubetrieb""/><Street value=""Hauptweg 1""/><PostalCode value=""12345 Stadt""/><Person value=""Frau Muster""/><Phone value=""0301""/><Fax value=""0302""/></Company>" &
            "<Delivery><Name value=""Baustelle""/><Street value=""Feldweg 9""/><PostalCode value=""54321 Dorf""/></Delivery></HEADER></ORDER_LIST></HDB>")
        orderList.ReadXML(header)
        Dim elements = orderList.Elements
        Assert.IsTrue(elements.Count > 0)
        Assert.AreEqual("OL1", elements(0).Position)
        Assert.AreEqual(p.LatticeGirderList.Count * p.Common.Count, elements.Sum(Function(e) e.Count))
        Dim text = PrintToPdf(EPrintSubject.OrderList, Nothing, "L-4711")
        For Each expected In {"D-0815", "Baubetrieb", "Hauptweg1", "12345Stadt", "FrauMuster", "Baustelle", "Feldweg9", "54321Dorf", "OL1", Flat(elements(0).Marking)}
            StringAssert.Contains(text, expected)
        Next
        ' The header is the project file's ORDER_LIST part.
        Dim file = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".ProFi")
        controller.Root.Save(file)
        orderList.ReadXML(New Xml.XmlDocument())
        controller.Root.Load(file)
        Assert.AreEqual("L-4711", orderList.AddressData.ListNo)
        Assert.AreEqual("Feldweg 9", orderList.AddressData.Delivery.Street)
    End Sub

    <TestMethod()> Public Sub MergedPrintingRecalculatesEachPositionIntoOneDocument()
        ' As MergePreviewCommand starts it: the service from the registry, with the positions that
        ' its wizard (WPF) returns; then the document of the job that start() hands to the print dialog.
        Services.GetService(Of IViewController)().Root.Clear()
        Dim merged = Services.GetService(Of IMergedPrintingService)()
        Assert.IsNotNull(merged)
        Dim service = New PrivateObject(merged)
        service.Invoke("init")
        Dim chosen = CType(service.GetProperty("Positions"), ICollection(Of IPosition))
        For Each p In Positions.Take(2)
            chosen.Add(p)
        Next
        Dim folder = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Personal), "PDF")
        Dim before = If(Directory.Exists(folder), Directory.GetFiles(folder, "*.pdf"), New String() {})
        Dim controlerType = merged.GetType().GetNestedType("PrintingControler", Reflection.BindingFlags.NonPublic)
        Dim job = New PrivateObject(Activator.CreateInstance(controlerType, Services.CreateNewRuntime(), chosen, False))
        Dim printingObject = New PrivateObject(job.GetProperty("PrintingObject"))
        printingObject.SetProperty("PrintOptions", service.GetProperty("PrintOption"))
        printingObject.SetProperty("Project", Services.GetService(Of IDataElementService)().Root.Project)
        ' The program prints on its UI thread, where the job's RunWorkerCompleted (it clears the position)
        ' waits until that thread pumps again; a test thread has no such context and runs it at once.
        Dim previous = SynchronizationContext.Current
        SynchronizationContext.SetSynchronizationContext(New UiThreadContext())
        Try
            CType(job.GetProperty("PrintDocument"), PrintDocument).Print()
        Finally
            SynchronizationContext.SetSynchronizationContext(previous)
        End Try
        Dim text = NewPdf(folder, before, "ETADedge", "ETAinner")
        StringAssert.Contains(text, "ETAinner")
        StringAssert.Contains(text, "450.0kN")
        StringAssert.Contains(text, "900.0kN")
        printingObject.Invoke("Cancel") ' the job cancelled, then its document rendered again (a preview): no page waits for a position
        Dim again = CType(job.GetProperty("PrintDocument"), PrintDocument)
        again.PrintController = New PreviewPrintController()
        Assert.IsTrue(Tasks.Task.Run(Sub() again.Print()).Wait(60000))
    End Sub

    ''' <summary>Runs nothing posted to the printing thread: a UI thread busy printing runs it after the print, where this test ends.</summary>
    Private Class UiThreadContext
        Inherits SynchronizationContext

        Public Overrides Sub Post(d As SendOrPostCallback, state As Object)
        End Sub
    End Class

End Class
