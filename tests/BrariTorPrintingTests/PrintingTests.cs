/*
 * Tests printing on the shared static services. Input fills a position with two load areas, makes
 * it the view controller's model, validates it and runs the calculation. One test prints through
 * the print service, finds the new PDF in the PDF folder and reads it with the Poppler tools
 * pdftotext and pdfinfo. The other two reach internal printing types by reflection: one checks the
 * load area items, the other renders the pages of a preview as images. Each Input sets a new model
 * on the same view controller.
 */
using System;
using System.Diagnostics;
using System.Drawing;
using System.Drawing.Printing;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Text.RegularExpressions;
using System.Threading;
using BrariTor;
using BrariTor.Project;
using BrariTor.Services;
using Microsoft.VisualStudio.TestTools.UnitTesting;
using SellaVia.Measurement;

namespace BrariTorPrintingTests
{
    /// <summary>
    /// The printed report of two positions, each with two load areas with point loads, the second
    /// with fatigue, started as ApplicationCommands starts it: validation, calculation, print.
    /// Printing needs the PDF printer of CUPS as the default printer (.ci/run).
    /// </summary>
    [TestClass]
    public class PrintingTests
    {
#pragma warning disable CS0618
        private static IServiceProvider Services => ServiceManager.Services;
#pragma warning restore CS0618

        private static IPosition Input(string name, bool isFatigue)
        {
            // The name ends up in the PDF text, and the print test uses it to find its file among
            // others.
            var position = new Position { Name = name };
            position.Slab.Concrete = "C30/37";
            position.Slab.ConcreteCover[Linear.mm] = 20;
            position.Slab.Height[Linear.mm] = 200;
            position.Slab.StaticHeight[Linear.mm] = 170;
            position.Slab.IsFatigue = isFatigue;
            position.Slab.NumberOfLoadCycles = 2000000;
            position.LatticeGirder.AssemblingLatticeGirderProperties.Type = ELatticeGirderType.EQ;
            position.LatticeGirder.AssemblingLatticeGirderProperties.Height[Linear.mm] = 160;
            position.LatticeGirder.AssemblingLatticeGirderProperties.Diagonal[Linear.mm] = 5;
            position.LatticeGirder.AssemblingGirderDistance[Linear.mm] = 625;
            position.LatticeGirder.AdditionalLatticeGirderProperties.Type = ELatticeGirderType.FDBII;
            position.LatticeGirder.AdditionalLatticeGirderProperties.Height[Linear.mm] = 160;
            position.LatticeGirder.AdditionalLatticeGirderProperties.Diagonal[Linear.mm] = 7;
            // The first load area is 4 m long with 150/120 kN/m and shear across, the second 3 m
            // with 60/40 kN/m. The minima are a tenth of the peaks, and a point load at a third of
            // the length takes a quarter of the left force, 37.5 kN/m at 1.333 m for the first
            // area.
            foreach (var (length, left, right, across) in new[] { (4.0, 150.0, 120.0, true), (3.0, 60.0, 40.0, false) })
            {
                var area = position.LoadAreas.AddNew();
                area.Length[Linear.m] = length;
                area.ShearForceLeft[Lineload.kN_m] = area.ShearForceLeftMax[Lineload.kN_m] = left;
                area.ShearForceRight[Lineload.kN_m] = area.ShearForceRightMax[Lineload.kN_m] = right;
                area.ShearForceLeftMin[Lineload.kN_m] = left / 10;
                area.ShearForceRightMin[Lineload.kN_m] = right / 10;
                area.BendingReinforcementLeft[Surface.mm2] = area.BendingReinforcementRight[Surface.mm2] = 300;
                area.ShearLoadAcrossToLatticeGirderLengthways = across;
                // Detail output is on for both areas, and the print test looks for a formula
                // number from the detail results.
                area.DetailOutput = true;
                area.Pointload = true;
                var pointLoad = area.PointLoads.AddNew();
                pointLoad.Distance[Linear.m] = length / 3;
                pointLoad.Value[Lineload.kN_m] = pointLoad.VEd_fat_max[Lineload.kN_m] = left / 4;
                pointLoad.VEd_fat_min[Lineload.kN_m] = left / 40;
            }
            var viewController = Services.GetService<IViewController>();
            viewController.Enabled = true;
            viewController.Model = position;
            // As ApplicationCommands: the position is validated, then calculated right before printing.
            Assert.IsTrue(Services.GetService<IValidationService>().GetValidator<PositionProvider>().Validate(Services.GetService<PositionProvider>()).IsValid);
            Services.GetService<ICalculationService>().Start();
            return position;
        }

        /// <summary>
        /// Formats with two decimals in the current culture, so 92.177 becomes 92.18 where the
        /// decimal separator is a point.
        /// </summary>
        private static string V(double value) => value.ToString("0.00");

        /// <summary>
        /// Starts a Poppler tool without a shell and returns everything it writes to standard
        /// output; ReadToEnd returns only once the tool closes that output.
        /// </summary>
        private static string Poppler(string tool, string arguments) =>
            Process.Start(new ProcessStartInfo(tool, arguments) { RedirectStandardOutput = true, UseShellExecute = false }).StandardOutput.ReadToEnd();

        private static string PdfText(string pdf) => Poppler("pdftotext", $"\"{pdf}\" -");

        [DataTestMethod]
        [DataRow("Pos P1", false)]
        [DataRow("Pos P2", true)]
        public void ReportIsPrintedToThePdfPrinterWithThePositionsValues(string name, bool isFatigue)
        {
            var position = Input(name, isFatigue);
            var results = Services.GetService<ICalculationService>().Results;
            // Files already in the folder are remembered, so only a file that appears after
            // printing can count as the print.
            var folder = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Personal), "PDF");
            var before = Directory.Exists(folder) ? Directory.GetFiles(folder, "*.pdf") : new string[0];

            Services.GetService<IPrintService>().Print(position);

            // The PDF printer is shared: the print is the new PDF that holds the position's name.
            string pdf = null;
            // Polls once a second for at most 60 tries, about a minute. The folder is checked on
            // every try because it may not exist yet.
            for (var i = 0; i < 60 && pdf == null; i++)
            {
                Thread.Sleep(1000);
                pdf = (Directory.Exists(folder) ? Directory.GetFiles(folder, "*.pdf") : new string[0]).Except(before)
                    .FirstOrDefault(f => PdfText(f).Contains(name));
            }
            Assert.IsNotNull(pdf, "No PDF of the position from the PDF printer");
            var text = PdfText(pdf);
            // Landscape pages: each page of the PDF is wider than tall, and none is turned.
            var info = Poppler("pdfinfo", $"-f 1 -l 999 \"{pdf}\"");
            // With -f and -l, pdfinfo writes a "size: W x H" line and a "rot:" line for each page.
            // There must be at least two pages, each wider than tall, and a rotation starting with
            // a nonzero digit, such as 90, fails.
            var sizes = Regex.Matches(info, @"size: +([\d.]+) x ([\d.]+)").Cast<Match>().ToList();
            Assert.IsTrue(sizes.Count >= 2 && sizes.All(m => double.Parse(m.Groups[1].Value, CultureInfo.InvariantCulture) > double.Parse(m.Groups[2].Value, CultureInfo.InvariantCulture)), info);
            Assert.IsFalse(Regex.IsMatch(info, @"rot: +[1-9]"), info);
            // Every row of both sides must show its static VRdc and required spacing. The fatigue
            // spacing is checked only when fatigue is on.
            foreach (var side in new[] { results.Left, results.Right })
            {
                foreach (var row in side.Rows)
                {
                    StringAssert.Contains(text, V(row.Static.VRdc[Lineload.kN_m]));
                    StringAssert.Contains(text, V(row.Static.sG_req[Linear.mm]));
                    if (isFatigue)
                    {
                        StringAssert.Contains(text, V(row.Fatigue.sG_req[Linear.mm]));
                    }
                }
            }
            // The detail results with their formula numbers, and the fatigue detail results.
            StringAssert.Contains(text, "(6.2a)");
            Assert.AreEqual(isFatigue, text.Contains("Verbundfuge (Ermüdung)"));
            // The first graphic's label "62.5 cm" (assembly girder distance) stands in its frame, mid-page, not top left.
            var label = Regex.Match(Poppler("pdftotext", $"-bbox \"{pdf}\" -"), @"xMin=""([\d.]+)"" yMin=""([\d.]+)""[^>]*>62\.5<");
            Assert.IsTrue(label.Success && double.Parse(label.Groups[1].Value, CultureInfo.InvariantCulture) > 300 && double.Parse(label.Groups[2].Value, CultureInfo.InvariantCulture) > 200, label.Value);
        }

        [TestMethod]
        public void FatigueJointShowsBothAnglesOfTheBaseGirder()
        {
            // Input already calculated with the FDBII supplement girder, so the calculation is
            // started again after the type changes to E.
            var position = Input("Pos P4", true);
            // An E supplement girder has one angle; the EQ base girder laid along has 46° and 90°.
            position.LatticeGirder.AdditionalLatticeGirderProperties.Type = ELatticeGirderType.E;
            Services.GetService<ICalculationService>().Start();
            // The static CreateItems of the internal factory takes the services and the position.
            // It returns items whose Fatigue property is a list of text lines, and any one of
            // those lines must name the two angles.
            var items = (System.Collections.IEnumerable)typeof(PrintServiceFactory).Assembly.GetType("BrariTor.Printing.LoadArea.LoadAreaPrintingItemFactory")
                .GetMethod("CreateItems").Invoke(null, new object[] { Services, position });
            Assert.IsTrue(items.Cast<object>().Any(i => ((System.Collections.Generic.List<string>)i.GetType().GetProperty("Fatigue").GetValue(i)).Any(l => l.Contains("46° und"))));
        }

        [TestMethod]
        public void PreviewPagesAreImagesOfTheReport()
        {
            var position = Input("Pos P3", false);
            // The preview window takes the pages of the item's document through a preview controller.
            var type = typeof(PrintServiceFactory).Assembly.GetType("BrariTor.Printing.Items.PrintingItem");
            var item = Activator.CreateInstance(type, Services);
            type.GetProperty("Position").SetValue(item, position);
            var document = (PrintDocument)type.GetField("m_printDocument", BindingFlags.NonPublic | BindingFlags.Instance).GetValue(item);
            // The preview controller renders each page into an image in memory instead of sending
            // it to a printer.
            var controller = new PreviewPrintController();
            document.PrintController = controller;
            document.Print();

            var pages = controller.GetPreviewPageInfo();
            Assert.IsTrue(pages.Length >= 2, $"{pages.Length} pages");
            var page = (Bitmap)pages[0].Image;
            var dark = 0;
            var body = 0; // in the body, away from the frame's top-left corner (the landscape page turned on the bitmap)
            // Samples every second pixel in both directions, a quarter of all pixels. A sample is
            // dark when it is not transparent and its brightness is below 0.5. It also counts for
            // the body when x lies between 100 and 700 and y between 50 and 850.
            for (var x = 0; x < page.Width; x += 2)
                for (var y = 0; y < page.Height; y += 2)
                    if (page.GetPixel(x, y).A > 0 && page.GetPixel(x, y).GetBrightness() < 0.5) { dark++; body += x > 100 && x < 700 && y > 50 && y < 850 ? 1 : 0; }
            Assert.IsTrue(dark > 1000, $"{dark} dark pixels");
            Assert.IsTrue(body > 500, $"{body} dark pixels in the body");
        }
    }
}
