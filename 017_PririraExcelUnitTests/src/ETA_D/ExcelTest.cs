/*
 * Compares calculation results against expected values stored in a spreadsheet workbook, one
 * position at a time. The ClassInitialize method turns the workbook into a data root, saves it as
 * an .hdb file, and fills two static dictionaries keyed by position name: one with positions from
 * that root, one with ExcelPosition rows read from the workbook. The test method walks the
 * workbook keys, loads each matching position into the view controller and runs the calculation.
 * It then compares each public property of a simple type on the resulting CalculationEU with the
 * same-named ExcelPosition property, skipping names on an ignore list. Mismatches are appended to
 * a desktop log instead of failing at once. The test fails at the end if that log exists, if an
 * assertion escaped, or if either dictionary still holds entries.
 */
using SellaVia.Data;
using SellaVia.Common;
using SellaVia.Measurement;
using Microsoft.VisualStudio.TestTools.UnitTesting;
using ProFi.Contracts;
using System;
using System.IO;
using ProFi.Project;
using Pririra.Calculation.Contracts;
using Pririra.Calculation.ETA;
using System.Collections.Generic;
using System.Reflection;
using System.Linq;
using System.Windows.Forms;

namespace Pririra.ExcelUnitTests.ETA_D {
    /// <summary>
    /// Runs under MSTest; the static constructor, ClassInitialize, TestInitialize and then the test
    /// method run in that order, so the static dictionaries and services are ready before
    /// Compare_ETA_D reads them.
    /// </summary>
    [TestClass]
    public class ExcelTest : ExcelTestBase {
        public ExcelTest() {
        }

        /// <summary>
        /// Workbook file name, resolved under the ExcelTests folder of UnitTestProperties.Directory
        /// in the ClassInitialize method.
        /// </summary>
        public static string XlsFileName { get; set; }
        /// <summary>
        /// Generator configured once in the static constructor; its row range is also handed to the
        /// ExcelPositionFactory in loadExcPositions.
        /// </summary>
        public static ExcelDataRootGenerator ExcelDataRootGenerator { get; set; }

        private TestContext m_testContextInstance;
        /// <summary>
        /// Positions from the data root, keyed by position name; entries are removed as the test
        /// processes them, so whatever is left at the end had no matching workbook row.
        /// </summary>
        protected static System.Collections.Generic.Dictionary<string, IBasePosition> m_hdbPositionDictionary;
        /// <summary>
        /// Expected values per workbook row, keyed by the same position names as the data-root
        /// dictionary so the two can be paired by key.
        /// </summary>
        protected static System.Collections.Generic.Dictionary<string, ExcelPosition> m_excPositionDictionary;
        /// <summary>
        /// Deviation log on the desktop; it is deleted in the static constructor and only created
        /// again when a mismatch is appended, so its existence means at least one deviation was
        /// found.
        /// </summary>
        protected static string LOG_PATH;
        /// <summary>
        /// Summary file listing the counts and the skipped position numbers, written by
        /// ListSkippedPositions.
        /// </summary>
        protected static string LOG_PATH_SkippedPositions;
        private string RequestingID;
        /// <summary>
        /// ID of the option that calculation_Requesting selects when the calculation raises an
        /// options request.
        /// </summary>
        protected string OptionAnswer = String.Empty;
        /// <summary>
        /// Yes/no answers by request ID; only requests whose ID is a key here get an answer, any
        /// other request is left as raised.
        /// </summary>
        protected System.Collections.Generic.Dictionary<string, YesNoRequest> YesNoAnswers = new System.Collections.Generic.Dictionary<string, YesNoRequest>();
        /// <summary>
        /// Position numbers the ExcelPositionFactory marked as not to be calculated; filled by
        /// loadExcPositions and merged into the exclusion list by GetCalculationExceptionIDs.
        /// </summary>
        private static System.Collections.Generic.List<int> NoCalculationNumbersFormExcel;

        /// <summary>
        /// Inclusive range of position numbers that are actually compared; positions outside it are
        /// counted but skipped.
        /// </summary>
        protected int startBspNr;
        protected int endBspNr;
        /// <summary>
        /// Number of deviations written to the log, reported in the skipped-positions summary.
        /// </summary>
        private int errorCount;
        /// <summary>
        /// Counts every processed key, including positions skipped by range or exclusion, not only
        /// the ones compared.
        /// </summary>
        private int calculationCount;

        /// <summary>
        /// Sets the workbook name, the design code and the data rows 9 to 1987 for the generator,
        /// then deletes both logs so that any log found after the test comes from this run;
        /// File.Delete does nothing when the file does not exist.
        /// </summary>
        static ExcelTest() {
            XlsFileName = "FDB_II_Unit_Tests_PRIRIRA.xlsm";

            ExcelDataRootGenerator = new ExcelDataRootGenerator();
            ExcelDataRootGenerator.DesignCode = "ETAD";
            ExcelDataRootGenerator.FirstDataRowNumber = 9;
            ExcelDataRootGenerator.LastDataRowNumber = 1987;

            LOG_PATH = System.IO.Path.Combine(System.Environment.GetFolderPath(System.Environment.SpecialFolder.DesktopDirectory), "ExcelTest.FDB II-D (statisch).txt");
            LOG_PATH_SkippedPositions = System.IO.Path.Combine(System.Environment.GetFolderPath(System.Environment.SpecialFolder.DesktopDirectory), "ExcelTest.FDB II-D (statisch) (übersprungene Positionen).txt");
            System.IO.File.Delete(LOG_PATH);
            System.IO.File.Delete(LOG_PATH_SkippedPositions);
        }

        /// <summary>
        ///Ruft den Textkontext mit Informationen über
        ///den aktuellen Testlauf sowie Funktionalität für diesen ab oder legt diese fest.
        ///</summary>
        public TestContext TestContext {
            get {
                return m_testContextInstance;
            }
            set {
                m_testContextInstance = value;
            }
        }

        public ProFi.Contracts.IViewController ViewController { get; set; }
        public ICalculationService CalculationService { get; set; }
        public IRequestService Request { get; set; }
        public IOptionsService OptionsService { get; set; }

        #region zusätzliche Testattribute
        //
        // Sie können beim Schreiben der Tests folgende zusätzliche Attribute verwenden:
        //
        // Verwenden Sie ClassInitialize, um vor Ausführung des ersten Tests in der Klasse Code auszuführen.
        [ClassInitialize()]
        public static void ClassInit(TestContext testContext) {

            // Reset here and again in cleanup so the flag has the same value for every run of this
            // class.
            ProgramProperties.UseOldBoundProofData = false;

            // Writes the private static productName field of Application through reflection so
            // that Application.ProductName reports "HDB"; for a static field the instance argument
            // passed to SetValue is ignored.
            typeof(Application).GetField("productName", BindingFlags.NonPublic | BindingFlags.Static | BindingFlags.Public)
              .SetValue(Application.ProductName, "HDB");

            typeof(Application).GetField("productVersion", BindingFlags.NonPublic | BindingFlags.Static | BindingFlags.Public);

            // Without a test context nothing is loaded, and both static dictionaries stay unset.
            if (testContext != null) {
                var path = UnitTestProperties.Directory;
                m_hdbPositionDictionary = new System.Collections.Generic.Dictionary<string, IBasePosition>();
                m_excPositionDictionary = new System.Collections.Generic.Dictionary<string, ExcelPosition>();

                // Set before the workbook is converted, so the positions built from it carry this
                // tag.
                StructurePosition.PositionTag = "HDB_CALCULATION";

                var xlsPath = Path.Combine(UnitTestProperties.Directory, "ExcelTests", XlsFileName);

                // Only when the workbook exists are the dictionaries filled; the order below
                // matters: clear the root, generate it from the workbook, save it, then read
                // positions from the in-memory root before reading the workbook rows.
                if (File.Exists(Path.Combine(path, xlsPath))) {
                    ApplicationServices
                        .getSingletonService<IDataElementService>()
                        .Root.Clear();
                    // Swaps the extension after the last dot, e.g. FDB_II_Unit_Tests_PRIRIRA.xlsm
                    // becomes FDB_II_Unit_Tests_PRIRIRA.hdb in the same folder.
                    string xlsHDBFileName = xlsPath.Substring(0, xlsPath.LastIndexOf('.')) + ".hdb";
                    ExcelDataRootGenerator.SaveAsHDB(ApplicationServices.getSingletonService<IDataElementService>(), xlsPath);
                    ApplicationServices
                        .getSingletonService<IDataElementService>()
                        .Root.Save(Path.Combine(UnitTestProperties.Directory, xlsHDBFileName));

                    // An empty name skips loading a file, so the positions come from the root that
                    // SaveAsHDB just populated.
                    loadHDBPositions(string.Empty);

                    loadExcPositions(xlsPath);
                }
            }
        }
        /// <summary>
        /// Runs after all tests of the class: resets the flag and tears down the application
        /// services shared by all tests.
        /// </summary>
        [ClassCleanup()]
        public static void ClassInit() {
            ProgramProperties.UseOldBoundProofData = false;

            ApplicationServices.Destroy();
        }

        // Verwenden Sie TestInitialize, um vor jedem Test Code auszuführen.
        [TestInitialize()]
        public void MyTestInitialize() {

            // Services are fetched per test from the application services singleton; Compare and
            // Compare_ETA_D rely on these properties being set here.
            ViewController = ApplicationServices.GetInstance().GetService<ProFi.Contracts.IViewController>();
            CalculationService = ApplicationServices.GetInstance().GetService<ICalculationService>();
            Request = (IRequestService)ApplicationServices.GetInstance().GetService(typeof(IRequestService));

            // Refreshed before any position is injected, so the view controller starts each test
            // in a consistent state.
            ViewController.Refresh();

            IPlusService plus = (IPlusService)ApplicationServices.GetInstance().GetService(typeof(IPlusService));
            // The extension service is unlocked and enabled before calculations run; the
            // calculations of the test depend on it being active.
            plus.WillUnlock(Password.GetPassword());
            plus.Enabled = true;

            // Sets the private isErrorAsWarning flag through reflection when the field exists; if
            // it is not found, the service keeps its default behaviour.
            var info = plus.GetType().GetField("isErrorAsWarning", BindingFlags.Instance | BindingFlags.NonPublic);
            if (info != null) {
                info.SetValue(plus, true);
            }

            OptionsService = ApplicationServices.GetInstance().GetService<IOptionsService>();
        }

        /// <summary>
        /// Handles requests the calculation raises while it runs, so no prompt waits for user
        /// input. The ID of the last request is kept in RequestingID. Yes/no requests get the
        /// prepared answer for their ID, and options requests get the first option whose ID equals
        /// OptionAnswer. If nothing matches, the answer is left untouched.
        /// </summary>
        protected void calculation_Requesting(object sender, RequestEventArgs e) {
            RequestingID = e.Request.ID;
            if (e.Request is IRequest<YesNoRequest>) {
                if (YesNoAnswers.ContainsKey(e.Request.ID)) {
                    ((IRequest<YesNoRequest>)e.Request).Answer = YesNoAnswers[e.Request.ID];
                }
            } else if (e.Request is IOptionsRequest) {
                IOptionsRequest request = (IOptionsRequest)e.Request;
                // Stops at the first option with the wanted ID, so with duplicate IDs the earliest
                // one wins.
                for (int i = 0; i <= request.Options.Count - 1; i++) {
                    if (request.Options[i].ID == OptionAnswer) {
                        request.Answer = request.Options[i];
                        break;
                    }
                }
            }
        }

        #region Arrange, Act, Assert
        [TestMethod]
        [TestCategory("FDB II - Exceltests")]
        public void Compare_ETA_D() {
            // Reset per run; it is read back by ListSkippedPositions.
            errorCount = 0;

            // Subscribed before any calculation so that every request raised during the loop below
            // is answered.
            Request.Requesting += this.calculation_Requesting;

            // Every listed request is answered Yes, so the calculation continues along the Yes
            // branch instead of waiting.
            YesNoAnswers.Clear();
            YesNoAnswers.Add("RohGreaterEqualMinRoh", YesNoRequest.Yes);
            YesNoAnswers.Add("VEdGreaterVRdmaxIncreaseRoh", YesNoRequest.Yes);
            YesNoAnswers.Add("ContinuousPerimeterIsNotPossible", YesNoRequest.Yes);
            YesNoAnswers.Add("ContinuousPerimeterIsPossible", YesNoRequest.Yes);
            YesNoAnswers.Add("BondProofLatticeGriderDistanceToSmallSwitchToFDBII", YesNoRequest.Yes);

            // Options requests resolve to the option whose ID is "Cancel", if one is offered.
            OptionAnswer = "Cancel";

            // Collects assertion failures that escape Compare for positions where neither AsC nor
            // u0 equals -1.
            List<AssertFailedException> exceptions = new List<AssertFailedException>();

            this.startBspNr = 1;
            // The upper bound is the position number of the last entry enumerated from the
            // workbook dictionary, so by default every loaded row falls in the range.
            this.endBspNr = m_excPositionDictionary.Last().Value.PositionNumber;

            // Sorted, duplicate-free list of position numbers to skip; a position whose number
            // appears here is counted but not calculated.
            List<int> calculationExceptionIDs = this.GetCalculationExceptionIDs();

            // Iterates over a copy of the keys because the finally block removes entries from both
            // dictionaries while the loop runs.
            var workDictKeys = m_excPositionDictionary.Keys.ToList();
            while (workDictKeys.Count > 0) {
                string key = workDictKeys[0];

                this.calculationCount++;

                try {

                    var excelPosition = m_excPositionDictionary[workDictKeys[0]];
                    // If the workbook has a position name that the data root lacks, this throws a
                    // KeyNotFoundException, which is not caught here. The finally block still
                    // removes the key, and the exception then ends the test.
                    var position = m_hdbPositionDictionary[key];

                    var n = excelPosition.PositionNumber;
                    // Example: with range 1 to 120 and exclusions [7, 42], position 42 is counted
                    // but not compared, while position 43 is compared.
                    if (n >= this.startBspNr && n <= this.endBspNr && !calculationExceptionIDs.Contains(n)) {
                        Compare(position, excelPosition); 
                    }
                } catch (AssertFailedException ex) {
                    // Escaped assertion failures are kept only when neither AsC nor u0 of the row
                    // is -1 within 0.0001; with & both sides are always evaluated.
                    if (  Math.Abs(m_excPositionDictionary[workDictKeys[0]].AsC + 1d) > 0.0001 & Math.Abs(m_excPositionDictionary[workDictKeys[0]].u0 + 1d) > 0.0001) {
                      exceptions.Add(ex);
                      Console.WriteLine("Assert failed on {0}:\\t{1}", key, ex.Message);
                    }

                  } finally {
                    // Removing both entries in finally, whether the position passed, failed or was
                    // skipped, lets the assertions below detect names present in only one source.
                    if (m_hdbPositionDictionary.ContainsKey(key)) {
                        m_hdbPositionDictionary.Remove(key);
                    }
                    if (m_excPositionDictionary.ContainsKey(key)) {
                        m_excPositionDictionary.Remove(key);

                    }
                    workDictKeys.RemoveAt(0);
                }
            }

            // The summary file is written only when the deviation log exists, that is, only when
            // at least one deviation was recorded.
            if (File.Exists(LOG_PATH)) {
                this.ListSkippedPositions();
            }

            // Fails if any workbook row was not visited; the loop normally empties this
            // dictionary.
            Assert.AreEqual(0, m_excPositionDictionary.Keys.Count, "remaining excel positions");
            // Fails if the data root contains positions that had no workbook row, because only
            // keys from the workbook dictionary are removed.
            Assert.AreEqual(0, m_hdbPositionDictionary.Keys.Count, "remaining hdb positions");
            // Deviations never throw out of Compare; they only create this file, so its existence
            // is what fails the test for logged mismatches.
            Assert.IsFalse(File.Exists(ExcelTest.LOG_PATH), string.Format("Fehler in der Datei: \"{0}\" dokumentiert.", ExcelTest.LOG_PATH));
            Assert.IsFalse(exceptions.Count > 0, "Test failed");

            // Reset after the run; this line is reached only if all the assertions above pass.
            LatticeGirderArrangementStrategyCase9.default_nom_cr = 0d;
        }

        #endregion
        #endregion

        /// <summary>
        /// Prints each EColumnIndex value as its number right-aligned to width 3, followed by its
        /// name.
        /// </summary>
        private void ListEColumnIndex() {
            foreach (EColumnIndex item in Enum.GetValues(typeof(EColumnIndex))) {
                Console.WriteLine("{0,3}  {1}", (int)item, item.ToString());
            }
        }

        /// <summary>
        /// Appends to the summary file rather than overwriting it; the static constructor deletes
        /// it, so it starts empty for each class run.
        /// </summary>
        private void ListSkippedPositions() {
            // Create a file to write to.
            using (StreamWriter writer = File.AppendText(LOG_PATH_SkippedPositions)) {
                // Example: 120 keys processed from position 1 to 120 with 3 logged deviations
                // produce a German sentence with the numbers 120, 1, 120 and 3.
                writer.WriteLine($"{this.calculationCount} Berechnungen von Position {this.startBspNr} bis Position {this.endBspNr}. Dabei sind {this.errorCount} Abweichungen aufgetreten.");
                if (File.Exists(LOG_PATH)) {
                    writer.WriteLine(string.Format("Die Abweichungen sind in der Datei \"{0}\" protokolliert.", new FileInfo(ExcelTest.LOG_PATH).Name));
                }

                writer.WriteLine();
                // Uses the raw count from the factory, while the list below comes from
                // GetCalculationExceptionIDs after duplicates are removed, so the two can differ
                // if a number repeats.
                writer.WriteLine($"Es wurden {ExcelTest.NoCalculationNumbersFormExcel.Count} Positionen übersprungen, weil die Spalte \"Bewehrung\" den Eintrag \"#WERT!\" enthält.");

                var idList = this.GetCalculationExceptionIDs();
                if (idList.Count > 0) {
                    writer.WriteLine();
                    writer.WriteLine("Folgende Positionen wurden übersprungen:");
                    idList.ForEach((n) => writer.WriteLine(n.ToString()));
                }
            }
        }

        /// <summary>
        /// Reads all positions below the root component of the data root into the static dictionary
        /// by name. With a non-empty file name the root is loaded from that file first. Each item
        /// is cast to HDBPosition in the foreach, so any other IBasePosition type throws. A
        /// repeated name makes Dictionary.Add throw an ArgumentException.
        /// </summary>
        protected static void loadHDBPositions(string fileName) {
            StructureData rootElement = ApplicationServices.getSingletonService<IDataElementService>().Root;
            if (!string.IsNullOrEmpty(fileName)) {
                rootElement.Load(fileName);
            }
            var positions = getPositions(rootElement.RootComponent);
            ExcelTest.m_hdbPositionDictionary.Clear();
            foreach (HDBPosition pos in positions) {
                ExcelTest.m_hdbPositionDictionary.Add(pos.Name, pos);
            }
        }
        /// <summary>
        /// Reads the workbook rows between the generator's first and last data row into
        /// ExcelPosition objects. It records the factory's NoCalculationNumbers and fills the
        /// workbook dictionary by position name. A repeated name throws on Add.
        /// </summary>
        protected static void loadExcPositions(string fileName) {
            int firstDataRowNumber = ExcelDataRootGenerator.FirstDataRowNumber;
            int lastDataRowNumber = ExcelDataRootGenerator.LastDataRowNumber;
            ExcelPositionFactory factory = new ExcelPositionFactory() { FirstDataRowNumber = firstDataRowNumber, LastDataRowNumber = lastDataRowNumber };
            IList<ExcelPosition> list = factory.LoadFile(fileName);
            ExcelTest.NoCalculationNumbersFormExcel = factory.NoCalculationNumbers;
            ExcelTest.m_excPositionDictionary.Clear();
            foreach (var pos in list) {
                ExcelTest.m_excPositionDictionary.Add(pos.Name, pos);
            }
        }
        /// <summary>
        /// Depth-first walk: positions are collected in list order, and nested StructureComponent
        /// items are expanded in place. Items that are neither are ignored, and a null component
        /// yields an empty list.
        /// </summary>
        private static IList<IBasePosition> getPositions(StructureComponent component) {
            List<IBasePosition> positions = new List<IBasePosition>();
            if (component != null) {
                var component2 = component.List;
                foreach (var item in component2) {
                    if (item is IBasePosition) {
                        positions.Add(item as IBasePosition);
                    } else if (item is StructureComponent) {
                        positions.AddRange(getPositions(item as StructureComponent));
                    }
                }
            }
            return positions;
        }

        /// <summary>
        /// The union with an empty list removes duplicates, and OrderBy sorts ascending, e.g. {7,
        /// 3, 7} becomes [3, 7]; being virtual, derived test classes can return a different set.
        /// </summary>
        protected virtual List<int> GetCalculationExceptionIDs() {
            return new List<int>()
                             .Union(ExcelTest.NoCalculationNumbersFormExcel)
                             .OrderBy(n => n).ToList();
        }

        /// <summary>
        /// Calculates one position and compares the results with its workbook row. The position is
        /// injected as the view controller's model and CalculationService.Start runs the
        /// calculation. The CalculationEU results are then read by reflection and compared name by
        /// name, except for the names on the ignore list.
        /// </summary>
        private void Compare(IBasePosition position, ExcelPosition excelPosition) {
            //inject
            ViewController.Model = (IModel)position;
            // calculate
            CalculationService.Start();

            // The strategy is either a CalculationEU itself or an IDesignCodeMultipleCalculation
            // whose StaticCalculation is one; the same lookup is repeated in the error handlers
            // below.
            CalculationEU strategy = CalculationService.PririraCalculationStrategy as CalculationEU;
            if (strategy == null) {
                strategy = (CalculationService.PririraCalculationStrategy as IDesignCodeMultipleCalculation).StaticCalculation as CalculationEU;
            }
            //assert
            //get all properties of CalculationEU
            var propertyInfoList = new List<PropertyInfo>(strategy.GetType().GetProperties());

            // Property names on this list are not compared; it is rebuilt for every position
            // because the steps further down add names that depend on the position and its row.
            List<string> ignoreValues = new List<string>();
            ignoreValues.Add("GirdersCount");
            ignoreValues.Add("StrategyModel");
            ignoreValues.Add("DesignCode");
            ignoreValues.Add("GeoCase");
            ignoreValues.Add("HasOpenings");
            ignoreValues.Add("Openings");
            ignoreValues.Add("PositionOfEdge");
            ignoreValues.Add("LatticeGirderDirection");
            ignoreValues.Add("JointParallelToFDB");
            ignoreValues.Add("JointPerpendicularToFDB");
            ignoreValues.Add("DistanceBesideColumn");
            ignoreValues.Add("DistanceToFaceOfColumn");
            ignoreValues.Add("IsVerificationOfShearAtTheInterface");
            ignoreValues.Add("SlabType");
            ignoreValues.Add("p");
            ignoreValues.Add("Beta");
            ignoreValues.Add("DIN4149");
            ignoreValues.Add("latticeGirderArrangementStrategy");
            ignoreValues.Add("aIsBladeColumn");
            ignoreValues.Add("bIsBladeColumn");
            ignoreValues.Add("IsBladeColumn");
            ignoreValues.Add("a1");
            ignoreValues.Add("b1");
            ignoreValues.Add("fck");
            ignoreValues.Add("fcd");
            ignoreValues.Add("fyk");
            ignoreValues.Add("fyk_FDBII");
            ignoreValues.Add("max_roh");
            ignoreValues.Add("ucrit");
            ignoreValues.Add("u0_VRd_max");
            ignoreValues.Add("vRdc_m_crit");
            ignoreValues.Add("vRdc_m_a");
            ignoreValues.Add("min_vRdc_m_crit");
            ignoreValues.Add("min_vRdc_m_a");
            ignoreValues.Add("VRdc_max");
            ignoreValues.Add("CRdc_a");
            ignoreValues.Add("PerimeterType");
            ignoreValues.Add("InnerPerimeterType");
            ignoreValues.Add("OuterPerimeterType");
            ignoreValues.Add("eta");
            ignoreValues.Add("AsReq");
            ignoreValues.Add("AsReqUaDelta1cm");
            ignoreValues.Add("CircularRingWidths");
            ignoreValues.Add("Arrangement");
            ignoreValues.Add("DirectionOfLoad");
            ignoreValues.Add("UpperLoopOfDiagonals");
            ignoreValues.Add("MaxLatticeGirderLength");
            ignoreValues.Add("hA_PenetrationDepth");
            ignoreValues.Add("ls_prov");
            ignoreValues.Add("VRdmax_u0");
            ignoreValues.Add("ErrorID");
            ignoreValues.Add("IsReinforcementRequired");
            ignoreValues.Add("VEd_x_BetaFactor");
            ignoreValues.Add("LoadIncreaseResults");
            ignoreValues.Add("d_crit");
            ignoreValues.Add("InnerPerimeter");
            ignoreValues.Add("OuterPerimeter");
            ignoreValues.Add("kappa");
            ignoreValues.Add("VRdmax_u0_Formula");
            ignoreValues.Add("BetaRed");
            ignoreValues.Add("MaxRho");
            ignoreValues.Add("Rho");
            ignoreValues.Add("ACrit");
            ignoreValues.Add("CRdc_VRdMax");
            ignoreValues.Add("VRdcAddDeltaVEd");
            ignoreValues.Add("ls_ACrit");
            ignoreValues.Add("ucrit_ls_ACrit");
            ignoreValues.Add("vRdc1_m2");
            ignoreValues.Add("vmin_Factor");
            ignoreValues.Add("vmin_m2");
            ignoreValues.Add("Acrit_lsw");
            ignoreValues.Add("VRdc_a");
            ignoreValues.Add("VRdc_aAddDeltaVEd");
            ignoreValues.Add("vRdc_a_m2");
            ignoreValues.Add("vmin_a_m2");
            ignoreValues.Add("LsAvailable");
            ignoreValues.Add("LsReq");
            ignoreValues.Add("UAvailable");
            ignoreValues.Add("UReq");
            ignoreValues.Add("VEdM");
            ignoreValues.Add("VRdCtM");
            ignoreValues.Add("BoundProofIsSuccess");
            ignoreValues.Add("Product");
            ignoreValues.Add("Status");
            ignoreValues.Add("IsDataWritingBack");
            ignoreValues.Add("IsRepeated");
            ignoreValues.Add("RhoProvider");
            ignoreValues.Add("IsOk");
            ignoreValues.Add("ErrorCode");
            ignoreValues.Add("IsEdgeDown");
            ignoreValues.Add("IsEdgeLeft");
            ignoreValues.Add("IsEdgeRight");
            ignoreValues.Add("IsEdgeUp");
            ignoreValues.Add("ReqRohBondProof15d");
            ignoreValues.Add("minRohDIN4149");
            ignoreValues.Add("vorhRohDIN4149");
            ignoreValues.Add("VRdcMaxPreFactor");
            ignoreValues.Add("IsManualInputMaxGirdBesidesCount");
            ignoreValues.Add("IsManualInputMaxGirdFrontCount");
            ignoreValues.Add("MaxGirdBesidesCount");
            ignoreValues.Add("MaxGirdFrontCount");
            ignoreValues.Add("BoundProofLatticeGirderAgainstShearSummary");
            ignoreValues.Add("ArrangeFdbIIConstructively");
            ignoreValues.Add("MinLatticeGirderLength");
            ignoreValues.Add("JointWidth");
            ignoreValues.Add("l_bar_x");
            ignoreValues.Add("l_bar_y");
            ignoreValues.Add("l_bar_x_Formula");
            ignoreValues.Add("l_bar_y_Formula");
            ignoreValues.Add("l_bar_x_Slablength");
            ignoreValues.Add("l_bar_y_Slablength");
            ignoreValues.Add("l_bar_x_Slablength_Formula");
            ignoreValues.Add("l_bar_y_Slablength_Formula");

            ignoreValues.Add("ElementStaggering");
            ignoreValues.Add("DiameterTransverseReinforcement");
            ignoreValues.Add("DiameterLongitudinalReinforcement");

            ignoreValues.Add("IsFatigueDesign");
            ignoreValues.Add("Min_VEd_fat");
            ignoreValues.Add("Max_VEd_fat");
            ignoreValues.Add("NumberOfLoadCycles");
            ignoreValues.Add("Is_As_necessary_fat");
            ignoreValues.Add("k_Fat_VRdc");
            ignoreValues.Add("beta_x_max_Ved_Div_VRdc");
            ignoreValues.Add("k_Add_045_x_beta_x_minVed_Div_VRdc");
            ignoreValues.Add("k_Fat_VRdmax");
            ignoreValues.Add("beta_x_max_Ved_Div_VRdmax");
            ignoreValues.Add("k_Add_045_x_beta_x_minVed_Div_VRdmax");
            ignoreValues.Add("k_Fat_VRdc_out");
            ignoreValues.Add("betaRed_x_max_Ved_Div_VRdc_out");
            ignoreValues.Add("k_Add_045_x_betaRed_x_minVed_Div_VRdc_out");
            ignoreValues.Add("Is_VRdmaxFatGreaterAllowed");
            ignoreValues.Add("Gamma_fat");
            ignoreValues.Add("Delta_Sk");
            ignoreValues.Add("DeltaSigmaRsk");
            ignoreValues.Add("As_req_fat");
            ignoreValues.Add("LatticeGirderHeightsFreely");
            ignoreValues.Add("VRdc_out_fat");
            ignoreValues.Add("IsSimultaneouslyStaticAndFatigueLoading");

            ignoreValues.Add("IsSkipBoundproofErrors");
            ignoreValues.Add("lout");
            ignoreValues.Add("lcrit");
            ignoreValues.Add("BetaRedEQBeta");
            ignoreValues.Add("ParallelAligned");

            // Adds names by UnitCase: cases 5 to 7 skip b, case 8 skips u0, a and b, case 9 skips
            // u0 and b; any other case adds nothing.
            switch (position.Common.UnitCase) {
                case 5:
                case 6:
                case 7:                    
                    ignoreValues.Add("b");
                    break;
                case 8:
                    ignoreValues.Add("u0");
                    ignoreValues.Add("a");
                    ignoreValues.Add("b");
                    break;
                case 9:
                    ignoreValues.Add("u0");
                    ignoreValues.Add("b");
                    break;
            }

            // Both flags default to true, so the reinforcement values are skipped only when the
            // strategy has Is_As_necessary and both the calculation and the workbook report false.
            PropertyInfo isAs_necessary = propertyInfoList.Where(pet => pet.Name == "Is_As_necessary").FirstOrDefault();

            bool isAsNecessaryExc = true;
            bool isAsNecessaryHDB = true;
            if (isAs_necessary != null) {
                isAsNecessaryHDB = (bool)isAs_necessary.GetValue(strategy, null);
                // Reads the workbook flag from the ExcelPosition property of the same name and
                // casts it to bool.
                isAsNecessaryExc = (bool)excelPosition.GetType().GetProperty(isAs_necessary.Name).GetValue(excelPosition, null);
            }

            // A workbook AsC of -1 within 0.0001 removes AsC and both l_bar values from the
            // comparison for this position.
            if (Math.Abs(excelPosition.AsC + 1d) < 0.0001) {
              ignoreValues.Add("AsC");
              ignoreValues.Add("l_bar_x");
              ignoreValues.Add("l_bar_y");
            }
            // Example: calculation false and workbook true keeps As_Req, ua_req, ls_req and
            // BetaRed_req in the comparison, so a disagreement on whether reinforcement is needed
            // still shows up.
            if (isAsNecessaryHDB == false & isAsNecessaryExc == false) {
                ignoreValues.Add("As_Req");
                ignoreValues.Add("ua_req");
                ignoreValues.Add("ls_req");
                ignoreValues.Add("BetaRed_req");
            } 

            // The position is cast to HDBPosition here; without shear verification the bond proof
            // values are not compared.
            if (!(position as HDBPosition).Pririra.VerificationOfShear) {
                ignoreValues.Add("BoundProofList");
                ignoreValues.Add("l_sw_BondProof");
            }
            // Keeps only properties of type bool, double, int, string, List<double> or
            // IList<IBondProofValues>. After a removal, i-- makes the loop test the element that
            // moved into the freed index: for [double, DateTime, int] the DateTime at index 1 is
            // removed and the int then at index 1 is checked next.
            for (int i = 0; i <= propertyInfoList.Count - 1; i++) {
                if (i == propertyInfoList.Count)
                    break;
                var propertyInfo = propertyInfoList[i];
                if (propertyInfo.PropertyType != typeof(bool) &
                    propertyInfo.PropertyType != typeof(double) &
                    propertyInfo.PropertyType != typeof(int) &
                    propertyInfo.PropertyType != typeof(string) &
                    propertyInfo.PropertyType != typeof(List<double>) &
                    propertyInfo.PropertyType != typeof(IList<IBondProofValues>))
                  {
                    propertyInfoList.RemoveAt(i--);
                }
            }

            foreach (var propInfo in propertyInfoList) {
                if (!ignoreValues.Contains(propInfo.Name)) {
                    // The position name is passed as the prefix of each assertion message, so log
                    // lines read as name.Property.
                    Compare(strategy, excelPosition, propInfo, string.Format("{0}", excelPosition.Name));
                }
            }
        }

        /// <summary>
        /// Compares one property of the calculation result with the same-named ExcelPosition
        /// property. A missing workbook property fails the first assertion. Doubles use a tolerance
        /// from getDelta, List&lt;double&gt; is compared element by element, and BoundProofList is
        /// compared ring by ring. Every other type uses Assert.AreEqual on the boxed values.
        /// </summary>
        private void Compare(object hdb, ExcelPosition exc, PropertyInfo property, string fqpn) {
            var excPropertyInfo = exc.GetType().GetProperty(property.Name);
            try {
                Assert.IsNotNull(excPropertyInfo, string.Format("{0} not found on ExcelPosition. HDB-Value: {1}", property.Name, property.GetValue(hdb, null)));

                if (property.PropertyType == typeof(double)) {
                    var hdbVal = (double)property.GetValue(hdb, null);
                    var excVal = (double)excPropertyInfo.GetValue(exc, null);

                    //Prüfe, ob es einen Abweichungswertt in der ExcelPosition gibt
                    double d = exc.getDelta(property.Name, excVal);
                    // MSTest passes when |expected - actual| <= delta, e.g. workbook 10.00,
                    // calculation 10.03 and delta 0.05 pass, while delta 0.02 fails.
                    Assert.AreEqual(excVal, hdbVal, d, string.Format("{0}.{1}", fqpn, property.Name));
                } else if (property.PropertyType == typeof(List<double>)) {
                    var hdbVal = (List<double>)property.GetValue(hdb, null);
                    var excVal = (List<double>)excPropertyInfo.GetValue(exc, null);

                    // Only the first min(count) elements are compared, so extra elements in either
                    // list are not checked.
                    for (int i = 0; i < Math.Min(hdbVal.Count, excVal.Count); i++) {
                        //Prüfe, ob es einen Abweichungswertt in der ExcelPosition gibt
                        double d = exc.getDelta(property.Name, excVal[i]);
                        Assert.AreEqual(excVal[i], hdbVal[i], d, string.Format("{0}.{1}({2})", fqpn, property.Name, exc.IndexName(property.Name, i)));
                    }
                } else if (property.Name == "BoundProofList") {
                    var hdbVal = (IList<IBondProofValues>)property.GetValue(hdb, null);
                    var excVal = (IList<IBondProofValues>)excPropertyInfo.GetValue(exc, null);

                    CompareBoundProofList(exc, hdbVal, excVal, fqpn, property.Name);
                } else {
                    // Covers bool, int and string; the workbook value is the expected value and
                    // the calculated value the actual one.
                    Assert.AreEqual(excPropertyInfo.GetValue(exc, null), property.GetValue(hdb, null), string.Format("{0}.{1}", fqpn, property.Name));
                }
            } catch (Exception ex) {
              // Every exception from the comparisons, not only assertion failures, ends here. It
              // is logged and counted only when the calculation status is OK and the row's u0 is
              // not -1; otherwise it is dropped and no deviation is recorded.
              CalculationEU strategy = CalculationService.PririraCalculationStrategy as CalculationEU;
              if (strategy == null) {
                strategy = (CalculationService.PririraCalculationStrategy as IDesignCodeMultipleCalculation).StaticCalculation as CalculationEU;
              }
              if(strategy.Status.OK & Math.Abs(exc.u0 + 1d) > 0.0001) {
                using (TextWriter tw = File.AppendText(LOG_PATH)) {
                   tw.WriteLine(this.MessageText(ex.Message));
                  this.errorCount++;
                }
              }
            }
        }

        /// <summary>
        /// Compares up to the first eight rings of bond proof values, each field with a tolerance
        /// of 0.01 in the unit named in its call. Each field has its own try block, so one mismatch
        /// does not stop the checks of the other fields or rings. Failures go through compMessage,
        /// which logs under the same condition as Compare.
        /// </summary>
        private void CompareBoundProofList(ExcelPosition exc, IList<IBondProofValues> hdb, IList<IBondProofValues> excel, string fqpn, string propertyName) {
            Action<Exception> compMessage = delegate (Exception e) {
              CalculationEU strategy = CalculationService.PririraCalculationStrategy as CalculationEU;
              if (strategy == null) {
                strategy = (CalculationService.PririraCalculationStrategy as IDesignCodeMultipleCalculation).StaticCalculation as CalculationEU;
              }
              if (strategy.Status.OK & Math.Abs(exc.u0 + 1d) > 0.0001) {
                using (TextWriter tw = File.AppendText(LOG_PATH)) {
                  tw.WriteLine(this.MessageText(e.Message));
                  this.errorCount++;
                }
              }
            };
            //Soll das Ergebnis nur bis zum achten Ring, weil die Excel-Tabelle nur bis zu 8 Ringen numerische Summary-Ergebnisse hat
            for (int i = 0; i < Math.Min(hdb.Count, 8); i++) {
                try {
              // If the workbook list has fewer rings than the calculation, excel[i] throws inside
              // the try, and the error is logged like a mismatch.
              Assert.AreEqual(excel[i].z.Value(Linear.mm), hdb[i].z.Value(Linear.mm), 0.01, string.Format("{0}.{1}[{2}. Ring].z", fqpn, propertyName, i + 1));
                } catch (Exception ex) {
                    compMessage(ex);
                }

                try {
                    // The workbook entries are cast with as to ExcelBondProofValues; an entry of
                    // another type gives null, the access throws, and the failure is logged like a
                    // mismatch.
                    Assert.AreEqual((excel[i] as ExcelBondProofValues).vRd_c.Value(Distributedload.MPa), hdb[i].vRd_c.Value(Distributedload.MPa), 0.01, string.Format("{0}.{1}[{2}. Ring].vRd,c", fqpn, propertyName, i + 1));
                } catch (Exception ex) {
                    compMessage(ex);
                }
                try {
                    Assert.AreEqual((excel[i] as ExcelBondProofValues).vRd_sy_MT.Value(Distributedload.MPa), hdb[i].vRd_sy_MT.Value(Distributedload.MPa), 0.01, string.Format("{0}.{1}[{2}. Ring].v_Rd,sy,MT", fqpn, propertyName, i + 1));
                } catch (Exception ex) {
                    compMessage(ex);
                }
                try {
                    Assert.AreEqual((excel[i] as ExcelBondProofValues).lu.Value(Linear.mm), hdb[i].lu.Value(Linear.mm), 0.01, string.Format("{0}.{1}[{2}. Ring].lu", fqpn, propertyName, i + 1));
                } catch (Exception ex) {
                    compMessage(ex);
                }
                try {
                    Assert.AreEqual((excel[i] as ExcelBondProofValues).u.Value(Linear.mm), hdb[i].u.Value(Linear.mm), 0.01, string.Format("{0}.{1}[{2}. Ring].u", fqpn, propertyName, i + 1));
                } catch (Exception ex) {
                    compMessage(ex);
                }
                try {
                    Assert.AreEqual((excel[i] as ExcelBondProofValues).Au.Value(Surface.mm2), hdb[i].Au.Value(Surface.mm2), 0.01, string.Format("{0}.{1}[{2}. Ring].Au", fqpn, propertyName, i + 1));
                } catch (Exception ex) {
                    compMessage(ex);
                }
                try {
                    Assert.AreEqual((excel[i] as ExcelBondProofValues).ved.Value(Distributedload.MPa), hdb[i].ved.Value(Distributedload.MPa), 0.01, string.Format("{0}.{1}[{2}. Ring].v_Ed", fqpn, propertyName, i + 1));
                } catch (Exception ex) {
                    compMessage(ex);
                }
                try {
                    // The workbook stores the ratio directly, while the calculation side derives
                    // it from two MPa values, e.g. v_Ed 0.60 and v_Rd,max 1.20 give 0.50.
                    Assert.AreEqual((excel[i] as ExcelBondProofValues).VB_v_Ed_DiV_v_Rdmax, hdb[i].ved.Value(Distributedload.MPa) / hdb[i].vrd_max.Value(Distributedload.MPa), 0.01, string.Format("{0}.{1}[{2}. Ring].v_Ed/v_Rd,max", fqpn, propertyName, i + 1));
                } catch (Exception ex) {
                    compMessage(ex);
                }
                try {
                    Assert.AreEqual((excel[i] as ExcelBondProofValues).vRd_sy_HDB.Value(Distributedload.MPa), hdb[i].vRd_sy_HDB.Value(Distributedload.MPa), 0.01, string.Format("{0}.{1}[{2}. Ring].v_Rd,sy,FDBII", fqpn, propertyName, i + 1));
                } catch (Exception ex) {
                    compMessage(ex);
                }
                try {
                    Assert.AreEqual((excel[i] as ExcelBondProofValues).req_vRd_sy_ZT.Value(Distributedload.MPa), hdb[i].req_vRd_sy_ZT.Value(Distributedload.MPa), 0.01, string.Format("{0}.{1}[{2}. Ring].v_Rd,sy,ZT", fqpn, propertyName, i + 1));
                } catch (Exception ex) {
                    compMessage(ex);
                }
                try {
                    // The message labels this check s_GT although it compares req_Distance_ZT, so
                    // log entries with s_GT refer to this field.
                    Assert.AreEqual((excel[i] as ExcelBondProofValues).req_Distance_ZT.Value(Linear.mm), hdb[i].req_Distance_ZT.Value(Linear.mm), 0.01, string.Format("{0}.{1}[{2}. Ring].s_GT", fqpn, propertyName, i + 1));
                } catch (Exception ex) {
                    compMessage(ex);
                }
            }
        }
    }
}
