/*
 * Drives RIB and valdeVik host files through the full host sequence and checks what lands in the
 * position, the print options and the file written back. HostFile builds the input XML. Run writes
 * it to disk, installs a fresh position and runs Init, Load, Calculation, Print and Save on the
 * chosen service under the given program mode. It then returns the resulting position and the
 * Ergebnisse element of the rewritten file. The services are one process-wide instance, so the
 * printing service, the view controller's model and the validation messages carry over between
 * runs.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Printing;
using System.IO;
using System.Linq;
using System.Xml.Linq;
using Microsoft.VisualStudio.TestTools.UnitTesting;
using ProFi.Contracts;
using ProFi.Contracts.EnumDictionary;
using ProFi.Project;
using SellaVia.Measurement;

namespace ProFi.Exchange.Tests
{
    /// <summary>
    /// RIB and valdeVik XML files run as the host programs drive them: Init, Load, Calculation, Print and
    /// Save of the services from ProFi.exe.config, each file under two design codes.
    /// </summary>
    [TestClass]
    public class HostFileTests
    {
        /// <summary>Takes the report where no printing service is registered yet.</summary>
        private class PrintRecorder : IPrintingService, IPrintOption
        {
            /// <summary>
            /// Each PrintEmf call with a path and a prefix appends their combination here. Run
            /// compares the last entry with the dir and the D1 prefix that HostFile writes.
            /// </summary>
            public readonly List<string> Printed = new List<string>();
            public string Name => nameof(PrintRecorder);
            public IApplicationService ServiceContainer { get; set; }
            /// <summary>
            /// Options returns the recorder itself, so flags the host sets, LongPrinting among
            /// them, are read back from this same object in Run.
            /// </summary>
            public IPrintOption Options => this;
            /// <summary>
            /// Each read returns a new empty list, so anything added to it is lost.
            /// </summary>
            public IList<Image> ResultPrintImages => new List<Image>();
            public void PrintEmf(EPrintSubject subject, string path, string prefix) => Printed.Add(Path.Combine(path, prefix));
            public void OnApplicationServiceLoadFinished(IApplicationService sender) { }
            public void Dispose() { }
            public void Init(IPosition position, EPrintSubject subject, IPrintOption options, SellaVia.PageFrame pageFrame) { }
            public void Print(object sender, PrintPageEventArgs e) { }
            public void Print(EPrintSubject subject) { }
            public void PreView(EPrintSubject subject) { }
            public void Print(EPrintSubject subject, IPosition position, IApplicationService serviceContainer) { }
            public void PreView(EPrintSubject subject, IPosition position, IApplicationService serviceContainer) { }
            public void PageSettings() { }
            public void PrintEmf(EPrintSubject subject) { }
            public void PrintJpg(EPrintSubject subject) { }
            public void PrintGif(EPrintSubject subject) { }
            public void PrintImage(EPrintSubject subject, string path) { }
            public void PrintImagesRefresh() { }
            public bool LongPrinting { get; set; }
            public bool Input { get; set; }
            public bool CalculationResults { get; set; }
            public bool Graphic { get; set; }
            public bool OptimizedForFax { get; set; }
            public bool ColorBlackWhite { get; set; }
            public IPrintSideNotation PrintSideNotation => null;
            public DateTime Date { get; set; }
            public void AdjustValues(IPrintOption values) { }
            /// <summary>
            /// MemberwiseClone is shallow, so a clone shares the Printed list with the original.
            /// </summary>
            public object Clone() => MemberwiseClone();
        }

        /// <summary>
        /// The same dir goes into both path elements and D1 into the two name elements, which is
        /// why Run expects D1 under dir. Norm selects the design code, and system and load are
        /// spliced into DefSystem and DefBelastung. The fixed inputs the tests trace are Stuetze_e
        /// 20, c_nom_u 2.5, aiC30_37, Durchstanzlast_VEd 300 and Art_Umfang aiLang.
        /// </summary>
        private static string HostFile(string dir, string norm, string system, string load) =>
            new XDocument(new XElement("Daten",
                new XElement("Allgemein", new XElement("m_strAusgabePfad", dir), new XElement("m_strAusgabePrefix", "D1"),
                    new XElement("m_strEingabePfad", dir), new XElement("m_strEingabeDateiname", "D1"), new XElement("m_strNorm", norm),
                    new XElement("m_nSprache", "1"), new XElement("m_strProzessUUID", "1a2b-3c")),
                XElement.Parse("<Eingabe><DefSystem><PosTyp>aiFall2</PosTyp><Stuetze_a>40</Stuetze_a><Stuetze_b>40</Stuetze_b><Stuetze_e>20</Stuetze_e>" +
                    "<Platte_h>26</Platte_h><Platte_d>21</Platte_d>" + system + "</DefSystem><DefBelastung>" + load +
                    "<Durchstanzlast_VEd>300</Durchstanzlast_VEd></DefBelastung><DefMatQS><C_Normalbeton>aiC30_37</C_Normalbeton>" +
                    "<c_nom_o>2</c_nom_o><c_nom_u>2.5</c_nom_u></DefMatQS><DefAusgabe><Art_Umfang>aiLang</Art_Umfang></DefAusgabe></Eingabe>"))).ToString();

        /// <summary>Runs one file through the service and returns the position and the file as written back.</summary>
        private static (HDBPosition, XElement) Run<T>(ProgramMode mode, string[] args, string dir, string xml) where T : class, ImbAECService
        {
            // This is a process-wide instance, so a PrintRecorder added here stays registered for
            // every later run and test.
            var services = ApplicationServices.GetInstance();
            var printing = services.GetService<IPrintingService>();
            // The recorder is only added when no printing service exists yet. Otherwise the
            // registered service is used and the path check after the run is skipped.
            if (printing == null) services.AddService(printing = new PrintRecorder());
            // The input file is taken from the end of the arguments, whatever comes before it: RIB
            // alone, or /VALDEVIK and x.
            var file = args.Last();
            Directory.CreateDirectory(dir);
            File.WriteAllText(file, xml);
            // A fresh position is installed before the host is fetched, so nothing from an earlier
            // run is loaded into or calculated.
            services.GetService<IViewController>().Model = new HDBPosition();
            var host = services.GetService<T>();
            // The mode is set before Init so that every host step runs under it.
            HdbData.StartProgramMode = mode;
            try
            {
                // Save writes the results back into the same file, which is read again when Run
                // returns.
                host.Init(args);
                host.Load();
                host.Calculation();
                host.Print();
                host.Save();
            }
            finally
            {
                // The mode is restored even when a step throws, so later tests start in SHD mode.
                HdbData.StartProgramMode = ProgramMode.SHD;
            }
            if (printing is PrintRecorder recorder) Assert.AreEqual(Path.Combine(dir, "D1"), recorder.Printed.Last());
            // HostFile always asks for aiLang in Art_Umfang, and the run must leave the long print
            // option on.
            Assert.IsTrue(printing.Options.LongPrinting);
            // The report is the FDB II one, which prints the results and draws the girders in the plan.
            var options = printing.Options;
            // The model is read again rather than kept from the assignment above, so the position
            // checked is whichever one the host left in the view controller.
            var position = (HDBPosition)services.GetService<IViewController>().Model;
            // GetSpecificPrinting takes the options by ref, hence the local copy.
            StringAssert.EndsWith(new ProFi.Printing.SpecificPrintingFactory().GetSpecificPrinting(ref options, position).GetType().Name, "FDBII");
            return (position, XElement.Load(file).Element("Ergebnisse"));
        }

        [TestMethod]
        public void RibFileIsCalculatedAndAnswered()
        {
            // Each tuple holds the design code name written into the file, the key the position
            // must end with, and the load increase mode.
            foreach (var c in new[] { ("HDB-CE, ETA Zulassung Deutschland", "ETAD", "aiLastManuell"), ("HDB-CE, ETA Zulassung Europa", "ETA", "aiLastNaeherungswerte") })
            {
                // Each case gets its own folder, which is deleted at the end of its pass.
                var dir = Path.Combine(Path.GetTempPath(), "rib-" + c.Item2);
                var (position, results) = Run<IRibService>(ProgramMode.RIB2013, new[] { "RIB", Path.Combine(dir, "rib.xml") }, dir,
                    HostFile(dir, c.Item1, "<Norm></Norm><Stuetze_Lage>aiRandUnten</Stuetze_Lage>",
                        $"<Lasterhoehung>{c.Item3}</Lasterhoehung><Lasterhoehung_beta>40</Lasterhoehung_beta>"));
                Assert.AreEqual(c.Item2, position.Common.DesignCode);
                // With aiRandUnten in Stuetze_Lage, the column must be an edge column at the
                // bottom. Stuetze_e 20 returns as 20 cm, c_nom_u 2.5 as a bottom cover of 2.5 cm,
                // and aiC30_37 as C30/37.
                Assert.IsTrue(position.Geometry.Column.IsEdgeDown);
                Assert.AreEqual(20, position.Geometry.Column.e.get_Value(Linear.cm), 1e-9);
                Assert.AreEqual(2.5, position.Geometry.Slab.Cu.get_Value(Linear.cm), 1e-9);
                Assert.AreEqual("C30/37", position.Geometry.Slab.Concrete);
                // With aiLastManuell the percentage is the Lasterhoehung_beta of 40 from the file.
                // With aiLastNaeherungswerte it is whatever the active design code returns from
                // GetLoadIncrease(2).
                var increase = c.Item3 == "aiLastManuell" ? 40 : ((DesignCode)ApplicationServices.Instance.GetService<IDesignCodeService>().Code).GetLoadIncrease(2);
                Assert.AreEqual(increase, position.Loads.StaticLoad.LoadIncreasePercent, 1e-9);
                Assert.AreEqual("6", (string)results.Element("m_strProzessUUID"));
                Assert.AreEqual("1", (string)results.Element("Status"), c.Item2);
                // The RIB host saves the project as D1.hdb next to the input file.
                Assert.IsTrue(File.Exists(Path.Combine(dir, "D1.hdb")));
                Directory.Delete(dir, true);
            }
        }

        [TestMethod]
        public void ValdeVikFileIsCalculatedAndAnswered()
        {
            // These are the design code names as valdeVik writes them, with their expected keys.
            // The load increase is manual in both cases.
            foreach (var c in new[] { ("FDB II - ETA (Deutschland)", "ETAD"), ("FDB II - ETA (A)", "ETAA") })
            {
                var dir = Path.Combine(Path.GetTempPath(), "valdevik-" + c.Item2);
                // The valdeVik command line has two arguments before the file, and Run reads the
                // file from the end.
                var (position, results) = Run<ImbAECService>(ProgramMode.Fertigteilproduktion, new[] { "/VALDEVIK", "x", Path.Combine(dir, "v.xml") }, dir,
                    HostFile(dir, c.Item1, "<Stuetze_Lage_OU>aiRandUnten</Stuetze_Lage_OU>",
                        "<Lasterhoehung>aiLastManuell</Lasterhoehung><Lasterhoehung_beta>35</Lasterhoehung_beta>"));
                Assert.AreEqual(c.Item2, position.Common.DesignCode);
                // The mirror; the 2D drawing re-anchors the offset of the stored matrix (GeoPlan.SetTransformBoundsToBasePoint).
                CollectionAssert.AreEqual(new float[] { 1, 0, 0, -1 }, position.Pririra.ColumnEdgeTransformation.Elements.Take(4).ToArray());
                // The manual increase takes the beta of 35 from the file, and Durchstanzlast_VEd
                // 300 returns as 300 kN.
                Assert.AreEqual(35, position.Loads.StaticLoad.LoadIncreasePercent, 1e-9);
                Assert.AreEqual(300, position.Loads.StaticLoad.VEd.get_Value(Pointload.kN), 1e-9);
                Assert.AreEqual("1", (string)results.Element("Status"), c.Item2);
                // valdeVik output is saved as D1.ProFi rather than D1.hdb.
                Assert.IsTrue(File.Exists(Path.Combine(dir, "D1.ProFi")));
                Directory.Delete(dir, true);
            }
        }

        [TestMethod]
        public void ValidationErrorsReachTheResultFiles()
        {
            var dir = Path.Combine(Path.GetTempPath(), "host-messages");
            var xml = HostFile(dir, "FDB II - ETA (A)", "", "").Replace("<Platte_d>21<", "<Platte_d>25<"); // dm above h - c
            // The RIB run gets the same faulty file, with only the design code name swapped for
            // its HDB-CE form.
            var rib = Run<IRibService>(ProgramMode.RIB2013, new[] { "RIB", Path.Combine(dir, "rib.xml") }, dir, xml.Replace("FDB II - ETA (A)", "HDB-CE, ETA Zulassung Europa")).Item2;
            var valdeVik = Run<ImbAECService>(ProgramMode.Fertigteilproduktion, new[] { "/VALDEVIK", "x", Path.Combine(dir, "v.xml") }, dir, xml).Item2;
            // The validation service is shared, so its messages are checked after both runs. Each
            // results file must then list the two errors.
            Assert.AreEqual("42,44", string.Join(",", ApplicationServices.Instance.GetService<IValidationService>().Messages.Select(m => m.ID)));
            foreach (var results in new[] { rib, valdeVik })
                Assert.AreEqual(2, results.Element("Fehlermeldungen").Elements("Fehler").Count(), results.ToString());
            Directory.Delete(dir, true);
        }
    }
}
