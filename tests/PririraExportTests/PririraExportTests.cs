/*
 * Integration tests of the Pririra CAD export and the Tools-menu plug-ins, run inside ProFi as the
 * program starts itself. The class initializer runs ProFi.exe once when no entry assembly exists.
 * Before each test, Calculate makes a fresh temp folder and a composite-slab position, sets it as
 * the view controller's model and runs the calculation service. The tests then read the model and
 * its results back from the view controller, check the CAD file layout line by line, check that
 * the CAD import drawing matches the file, check each plug-in's HTML output, and check that the
 * bond-proof summary and culture handling behave. RemoveFiles deletes the folder after each test.
 */
using System;
using System.IO;
using System.Linq;
using Microsoft.VisualStudio.TestTools.UnitTesting;
using Pririra.Contracts;
using Pririra.GraphicSVG.Debug.PlugIn;
using ProFi.Contracts;
using ProFi.Project;
using SellaVia.Measurement;

namespace Pririra.Export.Tests
{
    /// <summary>
    /// CAD export and Tools-menu plug-ins as the program joins them: services and plug-ins from
    /// ProFi.exe.config, a position calculated through the view controller and the calculation service.
    /// </summary>
    [TestClass]
    public class PririraExportTests
    {
        /// <summary>
        /// One shared service instance for all tests. The position each test works on is whatever
        /// Calculate last set as the model.
        /// </summary>
        private static readonly IApplicationService services = ApplicationServices.Instance;
        private string folder;

        /// <summary>
        /// The program starts as it does here (Mono has no WPF, so its start class is not there), which
        /// makes ProFi.exe the entry assembly whose description the CAD export reads.
        /// </summary>
        [ClassInitialize]
        public static void StartProgram(TestContext context)
        {
            // Under a test host there may be no entry assembly. Running ProFi.exe in this domain
            // makes it the entry assembly, which the CAD export reads. The exit code is then set
            // back to 0 so that the program's run does not decide the test process's result.
            if (System.Reflection.Assembly.GetEntryAssembly() == null)
            {
                AppDomain.CurrentDomain.ExecuteAssembly(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "ProFi.exe"));
                Environment.ExitCode = 0;
            }
        }

        [TestInitialize]
        public void Calculate()
        {
            // The "N" format gives 32 hex digits without hyphens, so each test gets its own
            // folder. RemoveFiles deletes it with all its contents.
            folder = Path.Combine(Path.GetTempPath(), "PririraExportTests", Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(folder);

            // A composite slab (FDB II) with the shear check of its joint, so the bond proof adds girders.
            HDBPosition position = new HDBPosition();
            position.Common.DesignCode = "ETA";
            position.Common.UnitCase = 1;
            position.Common.Product = EProduct.Pririra;
            position.Pririra.VerificationOfShear = true;
            position.Geometry.Slab.SlabType = ProFi.Contracts.EnumDictionary.SlabTyp.Composite;
            position.Geometry.Slab.Concrete = "C25/30";
            position.Geometry.Slab.h.set_Value(Linear.cm, 24);
            position.Geometry.Slab.dm.set_Value(Linear.cm, 20);
            position.Geometry.Slab.Co.set_Value(Linear.cm, 2);
            position.Geometry.Slab.Cu.set_Value(Linear.cm, 2.5);
            position.Geometry.Slab.ReinforcementInputOptionIndex = EInputOptionsReinforcement.Ratio;
            ((rhoSimple)position.Geometry.Slab.RhoProvider).Rho = 1.0;
            position.Geometry.Column.a.set_Value(Linear.cm, 40);
            position.Geometry.Column.b.set_Value(Linear.cm, 40);
            position.Loads.StaticLoad.VEd.set_Value(Pointload.kN, 800);
            position.Loads.StaticLoad.LoadIncreasePercent = 15;
            IBondProofPririra bondProof = position.Pririra.BondProof;
            bondProof.DeductibleLoad.set_Value(Distributedload.kN_m2, 6.75);
            ILatticeGirderProperties additional = bondProof.AdditionalLatticeGirderProperties;
            additional.Height.set_Value(Linear.mm, 120);
            additional.Diagonal.set_Value(Linear.mm, 7);
            additional.Type = ELatticeGirderType.FDB;
            // The model must be set before Start, since the calculation works on the current
            // model. The assert guards the casts to IETAMultipleResults that every test makes.
            services.GetService<ProFi.Contracts.IViewController>().Model = position;
            services.GetService<ICalculationService>().Start();
            Assert.IsInstanceOfType(position.Results, typeof(IETAMultipleResults));
        }

        [TestCleanup]
        public void RemoveFiles()
        {
            Directory.Delete(folder, true);
        }

        [TestMethod]
        public void CADExportWritesGirdersAndParameters()
        {
            HDBPosition position = (HDBPosition)services.GetService<ProFi.Contracts.IViewController>().Model;
            IETAResults results = ((IETAMultipleResults)position.Results).StaticResults;
            string file = Path.Combine(folder, "position.cad");
            services.GetService<IPririraService>().CADExport(file);

            string[] lines = File.ReadAllLines(file);
            // girders and additional are the numbers of 3-line blocks expected in the two girder
            // sections. The assert below makes sure both sections hold at least one block.
            int girders = results.Arrangement.LatticeGirders.Count, additional = results.AdditionalCADExportGirders.Count;
            // Array.IndexOf returns -1 for a missing marker, which would then fail the position
            // asserts below.
            int zusatz = Array.IndexOf(lines, "\"#Beginn Zusatztraeger\""), parameter = Array.IndexOf(lines, "\"#Beginn Parameter\"");
            Assert.IsTrue(girders > 0 && additional > 0);
            Assert.AreEqual("\"2302\"", lines[0]);
            Assert.AreEqual("\"FDBII\"", lines[1]);
            Assert.AreEqual((results.Arrangement.LatticeGirders[0].Height / 10.0).ToString("0"), lines[2]);
            Assert.AreEqual("0.9", lines[4]);
            // Three lines a girder, each block after its head; the bottom cover in cm closes the file.
            Assert.AreEqual(5 + 3 * girders, zusatz);
            Assert.AreEqual("\"" + results.AdditionalCADExportGirders[0].LatticeGirderType + "\"", lines[zusatz + 1]);
            // After the marker come 4 head lines, then 3 lines per additional girder. With the
            // marker at 17 and 2 additional girders, "#Beginn Parameter" sits at 17 + 5 + 6 = 28.
            Assert.AreEqual(zusatz + 5 + 3 * additional, parameter);
            // 2.5 is the bottom cover Cu set in Calculate.
            Assert.AreEqual("2.5", lines[parameter + 1]);
            Assert.AreEqual(parameter + 2, lines.Length);

            // With the option of the options service (where one is registered) the cover is written as 0.
            IOptionsService options = services.GetService<IOptionsService>();
            // Without a registered options service, the test ends here and passes on the checks
            // above.
            if (options == null) return;
            // The option's earlier value is kept and restored in finally, so a failed assert does
            // not leave the cover set to 0 for later tests.
            bool before = options.OptionsPririra.ConcreteCoverZeroForCADExport.Value;
            options.SetValue(options.OptionsPririra.ConcreteCoverZeroForCADExport, true);
            try
            {
                services.GetService<IPririraService>().CADExport(file);
                Assert.AreEqual("0", File.ReadAllLines(file).Last());
            }
            finally
            {
                options.SetValue(options.OptionsPririra.ConcreteCoverZeroForCADExport, before);
            }
        }

        [TestMethod]
        public void CADImportDrawsTheGirdersWhereTheFilePutsThem()
        {
            string file = Path.Combine(folder, "cad.cad");
            ((HDBPosition)services.GetService<ProFi.Contracts.IViewController>().Model).Geometry.Slab.dm.set_Value(Linear.cm, 21);
            services.GetService<ICalculationService>().Start(); // girders at decimals of a cm, such as -62.1
            services.GetService<IPririraService>().CADExport(file);
            try { new FDBIICADImportPlugIn().Import(file); }
            catch (System.ComponentModel.Win32Exception) { } // showing the folder (README), after the drawing
            string[] lines = File.ReadAllLines(file);
            // Takes the girder section between the 5-line header and the first marker and keeps
            // the first two lines of each 3-line block, the x and y values in cm. Each is parsed
            // with the invariant culture and multiplied by 10. For example, "-62.1" becomes -621.
            double[] written = lines.Skip(5).Take(Array.IndexOf(lines, "\"#Beginn Zusatztraeger\"") - 5).Where((l, i) => i % 3 < 2)
                                    .Select(l => double.Parse(l, System.Globalization.CultureInfo.InvariantCulture) * 10.0).ToArray();
            // Reads x1 and y1 from each SVG line element in the drawing, in document order,
            // flattened. Only as many values as were written are kept, so lines drawn after the
            // girders are ignored.
            double[] drawn = System.Xml.Linq.XDocument.Load(Path.Combine(folder, "cad.html")).Descendants().Where(e => e.Name.LocalName == "line")
                                   .SelectMany(e => new[] { (double)e.Attribute("x1"), (double)e.Attribute("y1") }).Take(written.Length).ToArray();
            CollectionAssert.AreEqual(written, drawn); // x and y of each girder in mm, decimals of the cm included
        }

        [TestMethod]
        public void EachPlugInWritesItsDrawings()
        {
            IPlugInService plugIns = services.GetService<IPlugInService>();
            // Exactly these four plug-ins are expected, in this order.
            CollectionAssert.AreEqual(new[] { "FDB II Arrangements", "FDB II Sections", "FDB II Sections (Bondproof)", "FDB II CAD import" },
                                      plugIns.List.Select(p => p.Name).ToArray());
            Assert.IsTrue(plugIns.List.All(p => p.Image != null));
            string cadFile = Path.Combine(folder, "cad.cad");
            // The CAD import plug-in reads this file, so it has to exist before the loop runs.
            services.GetService<IPririraService>().CADExport(cadFile);

            // The export methods take the SellaVia.Common interface, which the shared service
            // object also implements.
            SellaVia.Common.IApplicationServices applicationServices = (SellaVia.Common.IApplicationServices)services;
            foreach (IPlugInProxy proxy in plugIns.List)
            {
                // The file name the plug-in's dialog would return.
                string file = Path.Combine(folder, proxy.Id + ".html"), written = null;
                try
                {
                    switch (proxy.PlugIn)
                    {
                        // The exporters do not write the path they are given. They write files
                        // named after the plug-in Id with an arrangement or section suffix, and
                        // written holds the name to look for. The import writes cad.html next to
                        // cad.cad.
                        case FDBIIArrangementsPlugIn plugIn: written = proxy.Id + " - Arrangement 1.html"; plugIn.Export(applicationServices, file); break;
                        case FDBIISectionsPlugIn plugIn: written = proxy.Id + " - Section 1.html"; plugIn.Export(applicationServices, file); break;
                        case FDBIISectionsBondProofPlugIn plugIn: written = proxy.Id + " - Section 1.html"; plugIn.Export(applicationServices, file); break;
                        default: written = "cad.html"; ((FDBIICADImportPlugIn)proxy.PlugIn).Import(cadFile); break;
                    }
                }
                catch (System.ComponentModel.Win32Exception)
                {
                    // The last step, showing the folder in the desktop's file manager, fails in Mono's
                    // shell execute here (README); the drawings are written before it.
                }
                // The plug-in's name serves as the failure message, to show which drawing lacks a
                // line element.
                StringAssert.Contains(File.ReadAllText(Path.Combine(folder, written)), "<line", proxy.Name);
            }
        }

        [TestMethod]
        public void BondProofSummaryCountsGirdersCutAtTheEdge()
        {
            // An edge 130 cm beside the column cuts two of the shear girders to 618.7 mm.
            HDBPosition position = (HDBPosition)services.GetService<ProFi.Contracts.IViewController>().Model;
            // The position is changed and recalculated in place. Calculate builds a new one before
            // the next test.
            position.Common.UnitCase = 3;
            position.Geometry.Column.IsEdgeRight = true;
            position.Geometry.Column.c.set_Value(Linear.cm, 130);
            services.GetService<ICalculationService>().Start();
            IETAResults results = ((IETAMultipleResults)position.Results).StaticResults;
            // Each "; "-separated entry begins with a count followed by " x ". A summary such as
            // "2 x A; 3 x B" adds up to 5, which must equal the number of additional girders.
            int listed = results.BoundProofLatticeGirderAgainstShearSummary.Split(new[] { "; " }, StringSplitOptions.None).Sum(s => int.Parse(s.Substring(0, s.IndexOf(" x "))));
            Assert.AreEqual(results.AdditionalCADExportGirders.Count, listed);
        }

        [TestMethod]
        public void CADExportThatFailsPutsTheCultureBack()
        {
            System.Globalization.CultureInfo culture = System.Threading.Thread.CurrentThread.CurrentCulture;
            // A German culture is set so the test can see whether the export, failing partway
            // through, puts this culture back.
            System.Threading.Thread.CurrentThread.CurrentCulture = new System.Globalization.CultureInfo("de-DE");
            try
            {
                // The subfolder "missing" does not exist, so the write fails after the export has
                // started.
                Assert.ThrowsException<DirectoryNotFoundException>(() => services.GetService<IPririraService>().CADExport(Path.Combine(folder, "missing", "position.cad")));
                Assert.AreEqual("de-DE", System.Threading.Thread.CurrentThread.CurrentCulture.Name);
            }
            finally
            {
                // Restores the runner's own culture whatever the asserts did.
                System.Threading.Thread.CurrentThread.CurrentCulture = culture;
            }
        }
    }
}
