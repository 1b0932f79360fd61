/*
 * Checks a fatigue design calculation against expected results kept in a spreadsheet, one position
 * at a time. The static constructor fixes the workbook name, the generator row window and two
 * desktop log paths, and deletes old logs. ClassInit turns the workbook into a data root, saves it
 * beside the workbook and fills two static dictionaries keyed by position name, one with
 * calculated positions and one with spreadsheet rows. MyTestInitialize fetches the services each
 * test needs. The test method calculates each selected position, compares the strategy's public
 * properties with the spreadsheet row by reflection, appends every deviation to LOG_PATH and
 * removes each processed name from both dictionaries. It fails if any name is left over, if
 * LOG_PATH exists, or if an assertion failure was collected.
 */
namespace Pririra.ExcelUnitTests.ETA_A_Fatigue
{
    using System;
    using System.Collections.Generic;
    using System.IO;
    using System.Linq;
    using System.Reflection;
    using System.Windows.Forms;

    using Pririra.Calculation.Contracts;
    using Pririra.Calculation.ETA;

    using SellaVia.Common;
    using SellaVia.Data;
    using SellaVia.Measurement;

    using Microsoft.VisualStudio.TestTools.UnitTesting;

    using ProFi.Contracts;
    using ProFi.Project;

    /// <summary>
    /// Zusammenfassungsbeschreibung für ExcelTest.
    /// </summary>
    [TestClass]
    public class ExcelTest : ExcelTestBase
    {
        #region Member

        /// <summary>
        /// Backing store for TestContext; the test framework assigns it through the property
        /// setter.
        /// </summary>
        private TestContext m_testContextInstance;

        /// <summary>
        /// Positions from the in-memory data root, keyed by Name; filled by loadHDBPositions and
        /// emptied entry by entry in the test loop. Being static, it is shared by every test in the
        /// class.
        /// </summary>
        protected static Dictionary<string, IBasePosition> m_hdbPositionDictionary;
        /// <summary>
        /// Spreadsheet rows keyed by Name; its keys drive the test loop, and the PositionNumber of
        /// its last entry becomes endBspNr.
        /// </summary>
        protected static Dictionary<string, ExcelPosition> m_excPositionDictionary;

        /// <summary>
        /// Deviation log; the first logged mismatch creates it, and its existence after the loop
        /// fails the test.
        /// </summary>
        protected static string LOG_PATH;
        /// <summary>
        /// Summary file that ListSkippedPositions appends to, written only when LOG_PATH exists
        /// after the loop.
        /// </summary>
        protected static string LOG_PATH_SkippedPositions;

        /// <summary>
        /// Option ID that calculation_Requesting picks from an IOptionsRequest; the test sets it to
        /// "Cancel".
        /// </summary>
        protected string OptionAnswer = string.Empty;
        /// <summary>
        /// Answers for yes/no requests keyed by request ID; a request whose ID is not listed keeps
        /// whatever answer it already had.
        /// </summary>
        protected Dictionary<string, YesNoRequest> YesNoAnswers = new Dictionary<string, YesNoRequest>();

        /// <summary>
        /// Holds the ID of the most recent request raised while a calculation runs.
        /// </summary>
        private string RequestingID;
        /// <summary>
        /// Position numbers the ExcelPositionFactory reported in NoCalculationNumbers; null until
        /// loadExcPositions has run, and GetCalculationExceptionIDs depends on it.
        /// </summary>
        private static List<int> NoCalculationNumbersFormExcel;

        /// <summary>
        /// Inclusive bounds on PositionNumber that decide which rows are compared; both also appear
        /// in the summary line.
        /// </summary>
        protected int startBspNr;
        protected int endBspNr;
        /// <summary>
        /// Incremented once per logged deviation in either Compare overload or
        /// CompareBoundProofList; reset at the start of the test method.
        /// </summary>
        private int errorCount;
        /// <summary>
        /// Incremented for every key the loop visits, including rows that are skipped, and not
        /// reset by the test method.
        /// </summary>
        private int calculationCount;

        #endregion Member

        #region Eigenschaften

        /// <summary>
        /// Gets the XLS file name.
        /// </summary>
        /// <value>
        /// The XLS file name.
        /// </value>
        public static string XlsFileName
        {
            get;
            set;
        }

        /// <summary>
        /// Gets the excel data root generator.
        /// </summary>
        /// <value>
        /// The excel data root generator.
        /// </value>
        public static ExcelDataRootGenerator ExcelDataRootGenerator
        {
            // Shared by ClassInit, which converts the workbook with it, and loadExcPositions,
            // which copies its row window into the factory so both readers use the same rows.
            get;
            set;
        }

        /// <summary>
        ///Ruft Testkontext.
        ///        ''' Enthält Informationen
        ///        ''' zum aktuellen Testlauf.        ''' Der Wert dieser Eigenschaft wird vom Test-Framework automatisch festgelegt   .
        ///        ''' oder explizit von dem erzeugten Test verwaltet.
        ///
        ///</summary>
        public TestContext TestContext
        {
            get
            {
                return m_testContextInstance;
            }
            set
            {
                m_testContextInstance = value;
            }
        }

        /// <summary>
        /// Gets or sets the view controller.
        /// </summary>
        /// <value>
        /// The view controller.
        /// </value>
        public ProFi.Contracts.IViewController ViewController
        {
            // Each position is assigned to its Model before the calculation starts.
            get;
            set;
        }

        /// <summary>
        /// Gets or sets the calculation service.
        /// </summary>
        /// <value>
        /// The calculation service.
        /// </value>
        public ICalculationService CalculationService
        {
            // Started once per position; its PririraCalculationStrategy is then read for the
            // values to compare.
            get;
            set;
        }

        /// <summary>
        /// Gets or sets the request.
        /// </summary>
        /// <value>
        /// The request.
        /// </value>
        public IRequestService Request
        {
            // Its Requesting event is wired to calculation_Requesting so questions raised during a
            // calculation get scripted answers.
            get;
            set;
        }

        /// <summary>
        /// Gets or sets the options service.
        /// </summary>
        /// <value>
        /// The options service.
        /// </value>
        public IOptionsService OptionsService
        {
            get;
            set;
        }

        #endregion Eigenschaften

        #region Konstruktor

        /// <summary>
        /// Initializes static members of the <see cref="ExcelTest"/> class.
        /// </summary>
        static ExcelTest()
        {
            // Only the bare file name; ClassInit combines it with UnitTestProperties.Directory and
            // the "ExcelTests" folder.
            XlsFileName = "FDB_II_EU_AUS_Unit_Tests.xlsm";
            ExcelDataRootGenerator = new ExcelDataRootGenerator();
            ExcelDataRootGenerator.DesignCode = "ETAA";
            // Both row numbers are copied into ExcelPositionFactory in loadExcPositions, so the
            // conversion and the comparison read the same row window.
            ExcelDataRootGenerator.FirstDataRowNumber = 9;
            ExcelDataRootGenerator.LastDataRowNumber = 1987;

            // Both logs go to the current user's desktop folder and are written by appending.
            LOG_PATH = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), "ExcelTest.FDB II-A (Ermüdung).txt");
            LOG_PATH_SkippedPositions = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), "ExcelTest.FDB II-A (Ermüdung) (übersprungene Positionen).txt");
            // File.Delete does not throw when the file is missing. The old files must go because
            // the writers append and the test fails whenever LOG_PATH exists, so a leftover log
            // would fail a clean run.
            File.Delete(LOG_PATH);
            File.Delete(LOG_PATH_SkippedPositions);
        }

        #endregion Konstruktor

        #region Methods

        /// <summary>
        /// Runs once before the first test. The order matters: empty the shared root, generate
        /// positions from the workbook into it, save that root, read positions back from memory,
        /// then read the spreadsheet rows. The dictionaries are created before the file check, so
        /// they exist but stay empty when the workbook is absent. With a null testContext nothing
        /// is set up and both dictionaries stay null.
        /// </summary>
        [ClassInitialize]
        public static void ClassInit(TestContext testContext)
        {
            ProgramProperties.UseOldBoundProofData = false;
            // productName is a static field, so SetValue ignores the object passed as target and
            // changes the value Application.ProductName returns for the rest of the run.
            typeof(Application).GetField("productName", BindingFlags.NonPublic | BindingFlags.Static | BindingFlags.Public).SetValue(Application.ProductName, "HDB");
            typeof(Application).GetField("productVersion", BindingFlags.NonPublic | BindingFlags.Static | BindingFlags.Public);
            if (testContext != null)
            {
                string dir = UnitTestProperties.Directory;
                m_hdbPositionDictionary = new Dictionary<string, IBasePosition>();
                m_excPositionDictionary = new Dictionary<string, ExcelPosition>();

                StructurePosition.PositionTag = "HDB_CALCULATION";

                string xlsFileName = Path.Combine(UnitTestProperties.Directory, "ExcelTests", XlsFileName);

                if (File.Exists(Path.Combine(dir, xlsFileName)))
                {
                    /*Root leeren*/
                    ApplicationServices.getSingletonService<IDataElementService>().Root.Clear();

                    // Swaps the extension for ".hdb", for example
                    // "...\FDB_II_EU_AUS_Unit_Tests.xlsm" becomes
                    // "...\FDB_II_EU_AUS_Unit_Tests.hdb", and the root is saved under that name.
                    string hdbFileName = xlsFileName.Substring(0, xlsFileName.LastIndexOf('.')) + ".hdb";
                    ExcelDataRootGenerator.SaveAsHDB(ApplicationServices.getSingletonService<IDataElementService>(), xlsFileName);
                    ApplicationServices.getSingletonService<IDataElementService>().Root.Save(Path.Combine(UnitTestProperties.Directory, hdbFileName));
                    // An empty name skips Load, so the positions come from the root just generated
                    // in memory and not from disk.
                    loadHDBPositions(string.Empty);
                    // The same workbook is read a second time, this time as expected values, and
                    // the shared names let the loop match each row to its calculated position.
                    loadExcPositions(xlsFileName);
                }
            }
        }

        /// <summary>
        /// Runs after all tests of the class. It resets the bound proof flag and tears down the
        /// service container that ClassInit and MyTestInitialize draw from.
        /// </summary>
        [ClassCleanup]
        public static void ClassInit()
        {
            ProgramProperties.UseOldBoundProofData = false;
            ApplicationServices.Destroy();
        }

        /// <summary>
        /// Verwendung von zusätzlichen Testattributen
        /// </summary>
        /// Sie können beim Schreiben des Tests folgende zusätzliche Attribute verwenden:
        ///
        /// Verwenden Sie ClassInitialize, um vor Ausführung des ersten Tests in der Klasse Code auszuführen.
        /// Verwenden Sie ClassCleanup, um nach Ausführung aller Tests in einer Klasse Code auszuführen.
        /// Verwenden Sie TestInitialize, um vor Ausführung jedes Tests Code auszuführen.
        /// Verwenden Sie TestCleanup, um nach Ausführung jedes Tests Code auszuführen.
        ///
        /// <summary>
        /// Mit TestInitialize ausgeführter Code.
        /// </summary>
        [TestInitialize]
        public void MyTestInitialize()
        {
            // Runs before each test; the services are fetched again from the ApplicationServices
            // instance because the instance properties are not static.
            this.ViewController = ApplicationServices.GetInstance().GetService<ProFi.Contracts.IViewController>();
            this.CalculationService = ApplicationServices.GetInstance().GetService<ICalculationService>();
            this.Request = (IRequestService)ApplicationServices.GetInstance().GetService(typeof(IRequestService));
            this.ViewController.Refresh();

            IPlusService plusService = (IPlusService)ApplicationServices.GetInstance().GetService(typeof(IPlusService));
            // The unlock is called before Enabled is set, in that order.
            plusService.WillUnlock(Password.GetPassword());
            plusService.Enabled = true;

            // The private field is found by name; if it is absent, GetField returns null and the
            // step is skipped without error.
            FieldInfo fieldInfo = plusService.GetType().GetField("isErrorAsWarning", BindingFlags.NonPublic | BindingFlags.Instance);
            if (fieldInfo != null)
            {
                fieldInfo.SetValue(plusService, true);
            }

            this.OptionsService = ApplicationServices.GetInstance().GetService<IOptionsService>();
        }

        #region Methods

        /// <summary>
        /// Answers questions raised during CalculationService.Start. A yes/no request gets the
        /// answer from YesNoAnswers when its ID is listed and otherwise keeps its answer. An
        /// options request gets the first option whose ID equals OptionAnswer, and none if no ID
        /// matches.
        /// </summary>
        protected void calculation_Requesting(object sender, RequestEventArgs e)
        {
            this.RequestingID = e.Request.ID;
            if (e.Request is IRequest<YesNoRequest>)
            {
                if (this.YesNoAnswers.ContainsKey(e.Request.ID))
                {
                    ((IRequest<YesNoRequest>)e.Request).Answer = this.YesNoAnswers[e.Request.ID];
                }

                // A yes/no request is finished here, so the options branch is never tried for it.
                return;
            }
            else if (e.Request is IOptionsRequest)
            {
                IOptionsRequest x = (IOptionsRequest)e.Request;
                // Scans the options in list order; with duplicate IDs the earliest one wins
                // because of the break.
                for (int i = 0; i <= x.Options.Count - 1; i++)
                {
                    if (x.Options[i].ID == this.OptionAnswer)
                    {
                        ((IRequest<IRequestOption>)x).Answer = x.Options[i];
                        break;
                    }
                }
            }
        }

        #endregion Methods

        /// <summary>
        /// Calculates and compares every spreadsheet position in the start-to-end range that is
        /// flagged for fatigue design and is not on the skip list. Failures are gathered, so the
        /// asserts at the end report the whole run and not the first mismatch.
        /// </summary>
        [TestMethod, TestCategory("FDB II - Exceltests")]
        public void Compare_ETA_A_FatigueDesign()
        {
            this.errorCount = 0;
            // Subscribed before any calculation starts, so that questions raised inside Start are
            // answered from YesNoAnswers and OptionAnswer.
            this.Request.Requesting += new IRequesting.RequestingEventHandler(this.calculation_Requesting);

            // Cleared first because Dictionary.Add throws on a key that is already present.
            this.YesNoAnswers.Clear();
            this.YesNoAnswers.Add("RohGreaterEqualMinRoh", YesNoRequest.Yes);
            this.YesNoAnswers.Add("VEdGreaterVRdmaxIncreaseRoh", YesNoRequest.Yes);

            this.YesNoAnswers.Add("ContinuousPerimeterIsNotPossible", YesNoRequest.Yes);
            this.YesNoAnswers.Add("ContinuousPerimeterIsPossible", YesNoRequest.Yes);
            this.YesNoAnswers.Add("BondProofLatticeGriderDistanceToSmallSwitchToFDBII", YesNoRequest.Yes);
            this.OptionAnswer = "Cancel";

            List<AssertFailedException> failedExceptions = new List<AssertFailedException>();

            // With the last spreadsheet entry numbered, for example, 500, every row numbered 1 to
            // 500 is in range.
            startBspNr = 1;
            endBspNr = m_excPositionDictionary.Last().Value.PositionNumber;

            // Computed once before the loop; the same sorted set is printed again in the summary.
            List<int> calculationExceptiondIDs = GetCalculationExceptionIDs();

            /*IL002 Die Schlüssel als List anlegen. Wird in der Schleife benötigt*/
            IList<string> keys = new List<string>(m_excPositionDictionary.Keys);

            /*IL003 über die Schlüssel-Liste loopen*/
            while (keys.Count > 0)
            {
                // The keys are copied into a list because the finally block removes entries from
                // the dictionary, and changing a dictionary while its Keys are enumerated throws.
                string name = keys[0];
                // Counts every visited key, including rows later skipped by the filter below.
                calculationCount++;

                /*IL004 Try-Catch wegen AssertFailedException innerhalb der Schleife*/
                try
                {
                    /*IL005 ExcelPosition und HDBPosition im aktuellen Schleifendurchlauf ermitteln.*/
                    ExcelPosition excelPosition = m_excPositionDictionary[keys[0]];
                    // Throws KeyNotFoundException when no calculated position has this name. That
                    // is not an AssertFailedException, so it escapes the catch; the finally block
                    // still runs and the test then fails with that exception.
                    IBasePosition hdbPosition = m_hdbPositionDictionary[name];
                    int positionNumber = excelPosition.PositionNumber;
                    // Rows outside the range, on the skip list or without fatigue design are only
                    // removed from the dictionaries, with no comparison.
                    if (positionNumber >= startBspNr && positionNumber <= endBspNr && !calculationExceptiondIDs.Contains(positionNumber)
                        && excelPosition.IsFatigueDesign)
                    {
                        /*IL006 Gewünschten Bereich vergleichen.*/
                        this.Compare(hdbPosition, excelPosition);
                    }
                }
                catch (AssertFailedException assertEx)
                {
                    // An assertion failure is kept only when both AsC and u0 differ from -1 by
                    // more than 0.0001; for example, AsC = -1.0 gives Math.Abs(0) and drops the
                    // failure. keys[0] is still present here because the finally block has not run
                    // yet.
                    if (Math.Abs(m_excPositionDictionary[keys[0]].AsC + 1.0) > 0.0001 & Math.Abs(m_excPositionDictionary[keys[0]].u0 + 1.0) > 0.0001)
                    {
                        failedExceptions.Add(assertEx);
                        Console.WriteLine("Assert failed on {0}:\\t{1}", name, assertEx.Message);
                    }
                }
                finally
                {
                    /*IL007 Nach dem verarbeiten der Position wird die Position aus den Dictionaries entfernt.
                      So bleiben Positionen mit Sonderbehandlung in den Dictionaries für den nachfolgenden
                      Abgleich übrig*/
                    if (m_hdbPositionDictionary.ContainsKey(name))
                    {
                        // Removing every processed name leaves in the dictionaries only names that
                        // had no partner on the other side.
                        m_hdbPositionDictionary.Remove(name);
                    }

                    if (m_excPositionDictionary.ContainsKey(name))
                    {
                        m_excPositionDictionary.Remove(name);
                    }

                    // The processed key is dropped from the front so the next iteration reads the
                    // following name at index 0.
                    keys.RemoveAt(0);
                }
            }

            // The summary is written only when at least one deviation has been logged.
            if (File.Exists(LOG_PATH))
            {
                ListSkippedPositions();
            }

            // Every spreadsheet key is visited and removed, so a nonzero count here comes from
            // entries that were not processed by the loop.
            Assert.AreEqual(0, m_excPositionDictionary.Keys.Count, "remaining excel positions");
            // A calculated position whose name has no spreadsheet row is never visited, so it
            // stays here and fails this assertion.
            Assert.AreEqual(0, m_hdbPositionDictionary.Keys.Count, "remaining hdb positions");

            // Any deviation written by the Compare methods creates LOG_PATH, so one logged
            // mismatch fails the test here.
            Assert.IsFalse(File.Exists(LOG_PATH), string.Format("Fehler in der Datei: \"{0}\" dokumentiert.", LOG_PATH));
            Assert.IsFalse(failedExceptions.Count > 0, "Test failed");

            // Reached only when every assertion above passes, because a failed Assert throws and
            // ends the method.
            global::Pririra.Calculation.ETA.LatticeGirderArrangementStrategyCase9.default_nom_cr = 0;
        }

        /// <summary>
        /// Loads the root from disk only when a file name is given, collects every position beneath
        /// RootComponent, and rebuilds the dictionary by name.
        /// </summary>
        protected static void loadHDBPositions(string fileName)
        {
            StructureData data = ApplicationServices.getSingletonService<IDataElementService>().Root;
            if (!string.IsNullOrEmpty(fileName))
            {
                data.Load(fileName);
            }

            IList<IBasePosition> positionen = getPositions(data.RootComponent);

            m_hdbPositionDictionary.Clear();
            // Each item is cast to HDBPosition, so any other IBasePosition type throws
            // InvalidCastException; two positions with the same Name make Add throw.
            foreach (HDBPosition position in positionen)
            {
                m_hdbPositionDictionary.Add(position.Name, position);
            }
        }

        protected static void loadExcPositions(string fileName)
        {
            // The factory gets the same row window as the generator, so the rows it reads match
            // the positions generated from them.
            ExcelPositionFactory excFactory = new ExcelPositionFactory();
            excFactory.FirstDataRowNumber = ExcelDataRootGenerator.FirstDataRowNumber;
            excFactory.LastDataRowNumber = ExcelDataRootGenerator.LastDataRowNumber;

            IList<ExcelPosition> positionen = excFactory.LoadFile(fileName);
            // Kept in a static field for GetCalculationExceptionIDs and for the count in the
            // summary.
            NoCalculationNumbersFormExcel = excFactory.NoCalculationNumbers;

            m_excPositionDictionary.Clear();
            foreach (ExcelPosition position in positionen)
            {
                // Add throws on a duplicate Name, so every row name in the workbook has to be
                // distinct.
                m_excPositionDictionary.Add(position.Name, position);
            }
        }

        /// <summary>
        /// Walks the component tree depth first and returns positions in list order, with a nested
        /// component's positions inserted where that component stands. A null component gives an
        /// empty list, and items of neither type are ignored. An item that is both a position and a
        /// component is taken as a position and not descended into.
        /// </summary>
        private static IList<IBasePosition> getPositions(StructureComponent component)
        {
            List<IBasePosition> HDBPositionList = new List<IBasePosition>();
            if (component != null)
            {
                foreach (object children in component.List)
                {
                    if (children is IBasePosition)
                    {
                        HDBPositionList.Add((IBasePosition)children);
                    }
                    else if (children is StructureComponent)
                    {
                        HDBPositionList.AddRange(getPositions((StructureComponent)children));
                    }
                }
            }

            return HDBPositionList;
        }

        /// <summary>
        /// Union drops duplicates and OrderBy sorts ascending, so [12, 5, 12] becomes [5, 12]. An
        /// override changes the skip set used by both the loop and the summary. Union throws
        /// ArgumentNullException if loadExcPositions has not set the list.
        /// </summary>
        protected virtual List<int> GetCalculationExceptionIDs()
        {
            return new List<int>()
                   .Union(NoCalculationNumbersFormExcel)
                   .OrderBy(n => n).ToList();
        }

        /// <summary>
        /// Assigns the position as the model and runs the calculation. It then takes the strategy
        /// either directly or from the DynamicCalculation of a MultipleCalculation, and compares
        /// each of its public properties that passes the type filter and is not excluded for this
        /// position.
        /// </summary>
        private void Compare(IBasePosition position, ExcelPosition excelPosition)
        {
            /*IL031 Die Position an den Viewcontroller übergeben und die Berechnung starten*/
            this.ViewController.Model = (SellaVia.Common.IModel)position;
            // The strategy is read after Start, so the values compared are those of this
            // calculation.
            this.CalculationService.Start();
            /*IL032 Beim PririraCalculationService angeben, welche Berechnungsstrategie in der Berechnung verwendet werden soll.*/
            /*IL033 Die verwendete Berechnungstrategien müssen FDB II-A sein!*/
            CalculationEU strategy = this.CalculationService.PririraCalculationStrategy as CalculationEU;
            if (strategy == null)
            {
                strategy = (this.CalculationService.PririraCalculationStrategy as MultipleCalculation).DynamicCalculation as CalculationEU;
            }

            /*üIL034 Alle zu vergleichdende Eigenschaften des CalculationEU auf die HDB-Auswertungsbildschirme holen.*/
            List<PropertyInfo> properties = new List<PropertyInfo>(strategy.GetType().GetProperties());

            // Built again for each position because the later additions depend on that position's
            // fatigue case, unit case, AsC value and shear verification setting.
            List<string> excludeProperties = new List<string>();
            excludeProperties.Add("GirdersCount");
            excludeProperties.Add("StrategyModel");
            excludeProperties.Add("DesignCode");
            excludeProperties.Add("GeoCase");
            excludeProperties.Add("HasOpenings");
            excludeProperties.Add("Openings");
            excludeProperties.Add("PositionOfEdge");
            excludeProperties.Add("LatticeGirderDirection");
            excludeProperties.Add("JointParallelToFDB");
            excludeProperties.Add("JointPerpendicularToFDB");
            excludeProperties.Add("DistanceBesideColumn");
            excludeProperties.Add("DistanceToFaceOfColumn");
            /*IL036 ##excludeProperties */
            excludeProperties.Add("IsVerificationOfShearAtTheInterface");
            excludeProperties.Add("SlabType");
            excludeProperties.Add("p");
            excludeProperties.Add("Beta");
            excludeProperties.Add("DIN4149");
            excludeProperties.Add("latticeGirderArrangementStrategy");
            excludeProperties.Add("aIsBladeColumn");
            excludeProperties.Add("bIsBladeColumn");
            excludeProperties.Add("IsBladeColumn");
            excludeProperties.Add("a1");
            excludeProperties.Add("b1");
            excludeProperties.Add("fck");
            excludeProperties.Add("fcd");
            excludeProperties.Add("fyk");
            excludeProperties.Add("fyk_FDBII");
            excludeProperties.Add("max_roh");
            excludeProperties.Add("ucrit");
            excludeProperties.Add("u0_VRd_max");
            excludeProperties.Add("vRdc_m_crit");
            excludeProperties.Add("vRdc_m_a");
            excludeProperties.Add("min_vRdc_m_crit");
            excludeProperties.Add("min_vRdc_m_a");
            excludeProperties.Add("VRdc_max");
            excludeProperties.Add("CRdc_a");
            excludeProperties.Add("PerimeterType");
            excludeProperties.Add("InnerPerimeterType");
            excludeProperties.Add("OuterPerimeterType");
            excludeProperties.Add("eta");
            excludeProperties.Add("AsReq");
            excludeProperties.Add("As_Req"); /*IL2291296148 2019/09/25 CR_238 */
            excludeProperties.Add("AsReqUaDelta1cm");
            excludeProperties.Add("CircularRingWidths");
            excludeProperties.Add("Arrangement");
            excludeProperties.Add("DirectionOfLoad");
            excludeProperties.Add("UpperLoopOfDiagonals");
            excludeProperties.Add("MaxLatticeGirderLength");
            excludeProperties.Add("ls_prov");
            excludeProperties.Add("ErrorID");
            excludeProperties.Add("IsReinforcementRequired");
            excludeProperties.Add("VEd_x_BetaFactor");
            excludeProperties.Add("LoadIncreaseResults");
            excludeProperties.Add("d_crit");
            excludeProperties.Add("InnerPerimeter");
            excludeProperties.Add("OuterPerimeter");
            excludeProperties.Add("kappa");
            excludeProperties.Add("VRdmax_u0_Formula");
            excludeProperties.Add("BetaRed");
            excludeProperties.Add("MaxRho");
            excludeProperties.Add("Rho");
            excludeProperties.Add("ACrit");
            excludeProperties.Add("CRdc_VRdMax");
            excludeProperties.Add("VRdcAddDeltaVEd");
            excludeProperties.Add("ls_ACrit");
            excludeProperties.Add("ucrit_ls_ACrit");
            excludeProperties.Add("vRdc1_m2");
            excludeProperties.Add("vmin_Factor");
            excludeProperties.Add("vmin_m2");
            excludeProperties.Add("Acrit_lsw");
            excludeProperties.Add("VRdc_a");
            excludeProperties.Add("VRdc_aAddDeltaVEd");
            excludeProperties.Add("vRdc_a_m2");
            excludeProperties.Add("vmin_a_m2");
            excludeProperties.Add("LsAvailable");
            excludeProperties.Add("LsReq");
            excludeProperties.Add("UAvailable");
            excludeProperties.Add("UReq");
            excludeProperties.Add("VEdM");
            excludeProperties.Add("VRdCtM");
            excludeProperties.Add("BoundProofIsSuccess");
            excludeProperties.Add("Product");
            excludeProperties.Add("Status");
            excludeProperties.Add("IsDataWritingBack");
            excludeProperties.Add("IsRepeated");
            excludeProperties.Add("RhoProvider");
            excludeProperties.Add("IsOk");
            excludeProperties.Add("ErrorCode");
            excludeProperties.Add("IsEdgeDown");
            excludeProperties.Add("IsEdgeLeft");
            excludeProperties.Add("IsEdgeRight");
            excludeProperties.Add("IsEdgeUp");
            excludeProperties.Add("ReqRohBondProof15d");
            excludeProperties.Add("minRohDIN4149");
            excludeProperties.Add("vorhRohDIN4149");
            excludeProperties.Add("VRdcMaxPreFactor");
            excludeProperties.Add("IsManualInputMaxGirdBesidesCount");
            excludeProperties.Add("IsManualInputMaxGirdFrontCount");
            excludeProperties.Add("MaxGirdBesidesCount");
            excludeProperties.Add("MaxGirdFrontCount");
            excludeProperties.Add("BoundProofLatticeGirderAgainstShearSummary");
            excludeProperties.Add("MinRhoMoments");
            excludeProperties.Add("MinRhoMomentsX");
            excludeProperties.Add("MinRhoMomentsY");
            excludeProperties.Add("ArrangeFdbIIConstructively");
            excludeProperties.Add("MinLatticeGirderLength");
            excludeProperties.Add("JointWidth");
            excludeProperties.Add("l_bar_x");
            excludeProperties.Add("l_bar_y");
            excludeProperties.Add("l_bar_x_Formula");
            excludeProperties.Add("l_bar_y_Formula");
            excludeProperties.Add("l_bar_x_Slablength");
            excludeProperties.Add("l_bar_y_Slablength");
            excludeProperties.Add("l_bar_x_Slablength_Formula");
            excludeProperties.Add("l_bar_y_Slablength_Formula");
            excludeProperties.Add("ElementStaggering");
            excludeProperties.Add("DiameterTransverseReinforcement");
            excludeProperties.Add("DiameterLongitudinalReinforcement");
            excludeProperties.Add("LatticeGirderHeightsFreely");
            /*IL0030 Kreuzung*/
            excludeProperties.Add("VRdc_out_fat");
            excludeProperties.Add("IsSimultaneouslyStaticAndFatigueLoading");
            /*IL2291296148 2019/09/24 System-Eigenschaften überspringen */
            excludeProperties.Add("IsSkipBoundproofErrors");
            /*IL2291296148 2019/10/10 Fehler Excel-Farty (CR_309) */
            excludeProperties.Add("lout");
            excludeProperties.Add("lcrit");
            excludeProperties.Add("BetaRedEQBeta");
            excludeProperties.Add("ParallelAligned");
            /*IL02010|Anfang Alle Ausnutzungsprüfungen steigen aus bei Ermüdungsnachweis einer Stützenkopfplatte*/
            if (!excelPosition.IsFatigueDesign)
            {
                /*IL02010|unverändert*/
                excludeProperties.Add("IsFatigueDesign");
                excludeProperties.Add("Min_VEd_fat");
                excludeProperties.Add("Max_VEd_fat");
                excludeProperties.Add("NumberOfLoadCycles");
                excludeProperties.Add("Is_As_necessary_fat");
                excludeProperties.Add("k_Fat_VRdc");
                excludeProperties.Add("beta_x_max_Ved_Div_VRdc");
                excludeProperties.Add("k_Add_045_x_beta_x_minVed_Div_VRdc");
                excludeProperties.Add("k_Fat_VRdmax");
                excludeProperties.Add("beta_x_max_Ved_Div_VRdmax");
                excludeProperties.Add("k_Add_045_x_beta_x_minVed_Div_VRdmax");
                excludeProperties.Add("k_Fat_VRdc_out");
                excludeProperties.Add("betaRed_x_max_Ved_Div_VRdc_out");
                excludeProperties.Add("k_Add_045_x_betaRed_x_minVed_Div_VRdc_out");
                excludeProperties.Add("Is_VRdmaxFatGreaterAllowed");
                excludeProperties.Add("Gamma_fat");
                excludeProperties.Add("Delta_Sk");
                excludeProperties.Add("DeltaSigmaRsk");
                excludeProperties.Add("As_req_fat");
            }
            else
            {
                /*IL02010|nur ausgewählte Eigenschaften*/
                excludeProperties.Add("IsFatigueDesign");
                // NumberOfLoadCycles is compared only for the Case1_1Directions design case; the
                // cast assumes the position is an HDBPosition.
                if ((position as HDBPosition).Pririra.FatigueDesign.DesignCase != EFatigueLoadingCase.Case1_1Directions)
                {
                    excludeProperties.Add("NumberOfLoadCycles");
                }

                excludeProperties.Add("Is_As_necessary_fat");
                excludeProperties.Add("k_Fat_VRdc_out");
                excludeProperties.Add("Is_VRdmaxFatGreaterAllowed");
                excludeProperties.Add("DeltaSigmaRsk");
            }

            /*IL02010|Ende Alle Ausnutzungsprüfungen steigen aus bei Ermüdungsnachweis einer Stützenkopfplatte*/
            switch (position.Common.UnitCase)
            {
                case 5:
                case 6:
                case 7:
                    excludeProperties.Add("b");
                    break;

                case 8:
                    excludeProperties.Add("u0");
                    excludeProperties.Add("a");
                    excludeProperties.Add("b");
                    break;

                case 9:
                    excludeProperties.Add("u0");
                    excludeProperties.Add("b");
                    break;
            }

            // When the strategy has no Is_As_necessary property, both flags below stay true and
            // the requirement outputs remain in the comparison.
            PropertyInfo pis = properties.Where(pet => pet.Name == "Is_As_necessary").FirstOrDefault();

            /* to avoid counting wrong NotOk results */
            bool isAsNecessary_DesignCase = true;
            bool isAsNecessary = true;

            if (pis != null)
            {
                isAsNecessary = (bool)pis.GetValue(strategy, null);
                // The spreadsheet value is read through a property of the same name on
                // ExcelPosition.
                isAsNecessary_DesignCase = (bool)excelPosition.GetType().GetProperty(pis.Name).GetValue(excelPosition, null);
            }

            // AsC within 0.0001 of -1 removes AsC and both l_bar values from the comparison; for
            // example, AsC = -1.00005 gives 0.00005 < 0.0001. Adding a name twice is harmless
            // because only Contains is checked.
            if (Math.Abs(excelPosition.AsC + 1.0) < 0.0001)
            {
                excludeProperties.Add("AsC");
                excludeProperties.Add("l_bar_x");
                excludeProperties.Add("l_bar_y");
            }

            // Only when neither the calculation nor the spreadsheet needs reinforcement are the
            // requirement and fatigue reinforcement outputs left out; if either side needs it they
            // are still compared. The single & evaluates both operands.
            if (!isAsNecessary & !isAsNecessary_DesignCase)
            {
                excludeProperties.Add("As_Req");
                excludeProperties.Add("ua_req");
                excludeProperties.Add("ls_req");
                excludeProperties.Add("BetaRed_req");

                excludeProperties.Add("k_Fat_VRdmax");
                excludeProperties.Add("beta_x_max_Ved_Div_VRdmax");
                excludeProperties.Add("k_Add_045_x_beta_x_minVed_Div_VRdmax");

                excludeProperties.Add("k_Fat_VRdc_out");
                excludeProperties.Add("betaRed_x_max_Ved_Div_VRdc_out");
                excludeProperties.Add("k_Add_045_x_betaRed_x_minVed_Div_VRdc_out");
                excludeProperties.Add("Gamma_fat");
                excludeProperties.Add("As_req_fat");
            }

            // Without shear verification at the interface, the bond proof list and l_sw_BondProof
            // are not compared.
            if (!(position as HDBPosition).Pririra.VerificationOfShear)
            {
                excludeProperties.Add("BoundProofList"); // Das ist der einzige Fall bei dem die Auswertungen nicht die gleichen sind wenn die Prüfungen entfallen. (Anfang)
                excludeProperties.Add("l_sw_BondProof");
            }

            /*einige Typen absichtlich entfernen*/
            for (int i = 0; i <= properties.Count - 1; i++)
            {
                if (i == properties.Count)
                {
                    break;
                }

                PropertyInfo pi = properties[i];
                // Types must match exactly: a property of type float, List<int> or a subclass of
                // List<double> is dropped here.
                if (pi.PropertyType != typeof(bool) &&
                    pi.PropertyType != typeof(double) &&
                    pi.PropertyType != typeof(int) &&
                    pi.PropertyType != typeof(string) &&
                    pi.PropertyType != typeof(List<double>) &&
                    pi.PropertyType != typeof(IList<IBondProofValues>))
                {
                    // i-- moves back one step, so the item that shifted into index i after
                    // RemoveAt is checked on the next pass.
                    properties.RemoveAt(i--);
                }
            }

            // fqpn is just the position name; each comparison adds the property name and any index
            // to it.
            foreach (PropertyInfo pi in properties)
            {
                if (!excludeProperties.Contains(pi.Name))
                {
                    Compare(strategy, excelPosition, pi, string.Format("{0}", excelPosition.Name));
                }
            }
        }

        /// <summary>
        /// Looks up the spreadsheet property with the same name and compares by type: doubles
        /// within a tolerance from getDelta, lists of doubles element by element, the bond proof
        /// list ring by ring, and everything else by Equals. Every exception is caught here, so one
        /// mismatch never stops the other properties. It is logged only when the calculation status
        /// is OK and u0 is not -1.
        /// </summary>
        private void Compare(object hdb, ExcelPosition exc, PropertyInfo property, string fqpn)
        {
            PropertyInfo excelProperty = exc.GetType().GetProperty(property.Name);
            try
            {
                /*IL0310 überprüfen, ob die HDB-Eigenschaft im ExcelPosition gefunden wird.*/
                Assert.IsNotNull(excelProperty, String.Format("{0} not found on ExcelPosition. HDB-Value: {1}", property.Name, property.GetValue(hdb, (object[])null)));

                if (property.PropertyType == typeof(double))
                {
                    double hdbValue = (double)property.GetValue(hdb, null);
                    double excValue = (double)excelProperty.GetValue(exc, null);
                    // The tolerance comes from the spreadsheet position, given the property name
                    // and the expected value, so each property can have its own precision.
                    double delta = exc.getDelta(property.Name, excValue);
                    Assert.AreEqual(excValue, hdbValue, delta, string.Format("{0}.{1}", fqpn, property.Name));
                }
                else if (property.PropertyType == typeof(List<double>))
                {
                    List<double> hdbValue = (List<double>)property.GetValue(hdb, null);
                    List<double> excValue = (List<double>)excelProperty.GetValue(exc, null);

                    // Only the shared prefix is compared; with 5 calculated and 3 expected values,
                    // indexes 0 to 2 are checked and the rest are ignored. A null list throws, and
                    // the catch below handles it.
                    for (int i = 0; i < Math.Min(hdbValue.Count, excValue.Count); i++)
                    {
                        double delta = exc.getDelta(property.Name, excValue[i]);
                        Assert.AreEqual(excValue[i], hdbValue[i], delta, string.Format("{0}.{1}({2})", fqpn, property.Name, exc.IndexName(property.Name, i)));
                    }
                }
                else if (property.Name == "BoundProofList")
                {
                    IList<IBondProofValues> hdbValueList = (IList<IBondProofValues>)property.GetValue(hdb, null);

                    /*IL08010 nur erforderlich, wenn keine Kreuzung vorliegt*/
                    IList<IBondProofValues> excValueList = (IList<IBondProofValues>)excelProperty.GetValue(exc, null);
                    CompareBoundProofList(exc, hdbValueList, excValueList, fqpn, property.Name);
                }
                else
                {
                    // Assert.AreEqual on objects uses Equals, so boxed ints, bools and strings
                    // compare by value.
                    Assert.AreEqual(excelProperty.GetValue(exc, null), property.GetValue(hdb, null), string.Format("{0}.{1}", fqpn, property.Name));
                }
            }
            catch (Exception ex)
            {
                /*IL093 Testfehler auf bestandenen Test dokumentieren*/
                CalculationEU calc = this.CalculationService.PririraCalculationStrategy as CalculationEU;
                if (calc == null)
                {
                    calc = (this.CalculationService.PririraCalculationStrategy as IDesignCodeMultipleCalculation).StaticCalculation as CalculationEU;
                }
                /*IL092 Failed-Nachweise sollen nicht als Fehler gewertet werden*/
                if (calc.Status.OK & Math.Abs(exc.u0 + 1) > 0.0001)
                {
                    // File.AppendText creates the file when it does not exist, so the first logged
                    // deviation creates LOG_PATH and fails the test.
                    using (TextWriter writer = File.AppendText(LOG_PATH))
                    {
                        /*IL090 Meldung mit hier bekannten Parameter ergänzen*/
                        writer.WriteLine(MessageText(ex.Message));
                        errorCount++;
                    }
                }
            }
        }

        /// <summary>
        /// <para>Vergleichen der BondProofList (Anzeige wegen Abweichungszusammenfassung)</para>
        /// <para>Dieser Vergleich wird nicht über die globale</para>
        /// </summary>
        /// <param name="exc">Position aus Excel</param>
        /// <param name="excel">BondProofList aus Excel</param>
        /// <param name="hdb">BondProofList aus HDB</param>
        /// <param name="fqpn">FORMATSTRING, gefüllt mit Bspr und Eigenschaftsname</param>
        /// <param name="propertyName">Eigenschaftsname</param>
        private void CompareBoundProofList(ExcelPosition exc, IList<IBondProofValues> hdb, IList<IBondProofValues> excel, string fqpn, string propertyName)
        {            // einen Aktions-Delegate definieren
            // Compares up to the first eight rings field by field, each in its own try block, so
            // one bad value does not hide the others in that ring. Every exception goes to this
            // delegate, which prefers the DynamicCalculation of a MultipleCalculation, falls back
            // to the direct strategy and then to StaticCalculation, and logs under the same status
            // and u0 rule as the property comparison.
            Action<Exception> evaluateException = e =>
                                                  {
                                                      /*IL093 Testfehler auf bestandenen Test dokumentieren*/
                                                      MultipleCalculation multipleCalculation = this.CalculationService.PririraCalculationStrategy as MultipleCalculation;
                                                      CalculationEU calc = multipleCalculation != null ? multipleCalculation.DynamicCalculation as CalculationEU : this.CalculationService.PririraCalculationStrategy as CalculationEU;
                                                      if (calc == null)
                                                      {
                                                          calc = (this.CalculationService.PririraCalculationStrategy as IDesignCodeMultipleCalculation).StaticCalculation as CalculationEU;
                                                      }
                                                      /*IL092 Failed-Nachweise sollen nicht als Fehler gewertet werden*/
                                                      if (calc.Status.OK & Math.Abs(exc.u0 + 1) > 0.0001)
                                                      {
                                                          using (TextWriter writer = File.AppendText(LOG_PATH))
                                                          {
                                                              /*IL090 Meldung mit hier bekannten Parameter ergänzen*/
                                                              writer.WriteLine(MessageText(e.Message));
                                                              errorCount++;
                                                          }
                                                      }
                                                  };

            int i = 0;
            // The ring count comes from the calculated list and is capped at 8; a null list means
            // no ring is compared. With 10 calculated rings, rings 1 to 8 are checked and labelled
            // i + 1, and a shorter spreadsheet list makes excel[i] throw into the delegate.
            while (i < Math.Min(hdb == null ? 0 : hdb.Count, 8))
            {
                try
                {
                    // Lengths are compared in millimetres and stresses below in MPa, each with an
                    // absolute tolerance of 0.01.
                    Assert.AreEqual(excel[i].z.get_Value(Linear.mm), hdb[i].z.get_Value(Linear.mm), 0.01, string.Format("{0}.{1}[{2}. Ring].z", fqpn, propertyName, (i + 1)));
                }
                catch (Exception e)
                {
                    evaluateException(e);
                }

                try
                {
                    Assert.AreEqual(excel[i].vRd_c.get_Value(Distributedload.MPa), hdb[i].vRd_c.get_Value(Distributedload.MPa), 0.01, string.Format("{0}.{1}[{2}. Ring].vRd,c", fqpn, propertyName, (i + 1)));
                }
                catch (Exception e)
                {
                    evaluateException(e);
                }

                try
                {
                    Assert.AreEqual(excel[i].vRd_sy_MT.get_Value(Distributedload.MPa), hdb[i].vRd_sy_MT.get_Value(Distributedload.MPa), 0.01, string.Format("{0}.{1}[{2}. Ring].v_Rd,sy,MT", fqpn, propertyName, (i + 1)));
                }
                catch (Exception e)
                {
                    evaluateException(e);
                }

                try
                {
                    Assert.AreEqual(excel[i].lu.get_Value(Linear.mm), hdb[i].lu.get_Value(Linear.mm), 0.01, string.Format("{0}.{1}[{2}. Ring].lu", fqpn, propertyName, (i + 1)));
                }
                catch (Exception e)
                {
                    evaluateException(e);
                }

                try
                {
                    Assert.AreEqual(excel[i].u.get_Value(Linear.mm), hdb[i].u.get_Value(Linear.mm), 0.01, string.Format("{0}.{1}[{2}. Ring].u", fqpn, propertyName, (i + 1)));
                }
                catch (Exception e)
                {
                    evaluateException(e);
                }

                try
                {
                    Assert.AreEqual(excel[i].Au.get_Value(Surface.mm2), hdb[i].Au.get_Value(Surface.mm2), 0.01, string.Format("{0}.{1}[{2}. Ring].Au", fqpn, propertyName, (i + 1)));
                }
                catch (Exception e)
                {
                    evaluateException(e);
                }

                try
                {
                    Assert.AreEqual(excel[i].ved.get_Value(Distributedload.MPa), hdb[i].ved.get_Value(Distributedload.MPa), 0.01, string.Format("{0}.{1}[{2}. Ring].v_Ed", fqpn, propertyName, (i + 1)));
                }
                catch (Exception e)
                {
                    evaluateException(e);
                }

                try
                {
                    // Both sides are cast with as; if either ring is not the fatigue variant, the
                    // null reference throws and is logged through the delegate like a mismatch.
                    Assert.AreEqual((excel[i] as ExcelBondProofValues_FatigueDesign).beta_x_Vedfat_Div_uz_Div_VRdimax.get_Value(Distributedload.MPa), (hdb[i] as IBondProofValues_FatigueDesign).beta_x_Vedfat_Div_uz_Div_VRdimax.get_Value(Distributedload.MPa), 0.01, string.Format("{0}.{1}[{2}. Ring].BetaRed*max ved*gammaFat / VRd,max", fqpn, propertyName, (i + 1)));
                }
                catch (Exception e)
                {
                    evaluateException(e);
                }

                try
                {
                    Assert.AreEqual((excel[i] as ExcelBondProofValues_FatigueDesign).k_Add_045_x_beta_x_minVedfat_Div_uz_Div_VRdimax.get_Value(Distributedload.MPa), (hdb[i] as IBondProofValues_FatigueDesign).k_Add_045_x_beta_x_minVedfat_Div_uz_Div_VRdimax.get_Value(Distributedload.MPa), 0.01, string.Format("{0}.{1}[{2}. Ring].BetaRed*max ved*gammaFat / VRd,max", fqpn, propertyName, (i + 1)));
                }
                catch (Exception e)
                {
                    evaluateException(e);
                }

                try
                {
                    // The utilisation is a plain number and is compared without a unit conversion.
                    Assert.AreEqual((excel[i] as ExcelBondProofValues_FatigueDesign).utilisation_VRdimax, (hdb[i] as IBondProofValues_FatigueDesign).utilisation_VRdimax, 0.01, string.Format("{0}.{1}[{2}. Ring].Ausnutzung fat", fqpn, propertyName, (i + 1)));
                }
                catch (Exception e)
                {
                    evaluateException(e);
                }

                try
                {
                    Assert.AreEqual(excel[i].vRd_sy_HDB.get_Value(Distributedload.MPa), hdb[i].vRd_sy_HDB.get_Value(Distributedload.MPa), 0.01, string.Format("{0}.{1}[{2}. Ring].v_Rd,sy,FDBII", fqpn, propertyName, (i + 1)));
                }
                catch (Exception e)
                {
                    evaluateException(e);
                }

                try
                {
                    Assert.AreEqual(excel[i].req_vRd_sy_ZT.get_Value(Distributedload.MPa), hdb[i].req_vRd_sy_ZT.get_Value(Distributedload.MPa), 0.01, string.Format("{0}.{1}[{2}. Ring].v_Rd,sy,ZT", fqpn, propertyName, (i + 1)));
                }
                catch (Exception e)
                {
                    evaluateException(e);
                }

                try
                {
                    Assert.AreEqual(excel[i].req_Distance_ZT.get_Value(Linear.mm), hdb[i].req_Distance_ZT.get_Value(Linear.mm), 0.01, string.Format("{0}.{1}[{2}. Ring].s_GT", fqpn, propertyName, (i + 1)));
                }
                catch (Exception e)
                {
                    evaluateException(e);
                }

                // Advances only after all thirteen checks for the ring, because each check catches
                // its own exception.
                i++;
            }
        }

        /// <summary>
        /// Prints each EColumnIndex value right-aligned in three characters, then its name; a value
        /// 7 prints as "  7  " followed by the name. The cast to int[] needs an enum whose
        /// underlying type is int.
        /// </summary>
        private void ListEColumnIndex()
        {
            foreach (int index in (int[])Enum.GetValues(typeof(EColumnIndex)))
            {
                Console.WriteLine("{0,3}  {1}", index, ((EColumnIndex)index).ToString());
            }
        }

        /// <summary>
        /// Appends a run summary to the skipped-positions file: how many keys were visited, the
        /// number range and the deviation count, then how many rows the factory marked as not
        /// calculable and the sorted skip list.
        /// </summary>
        private void ListSkippedPositions()
        {
            using (TextWriter writer = File.AppendText(LOG_PATH_SkippedPositions))
            {
                // The placeholders are used out of order, so calculationCount comes first; for 120
                // visits over 1 to 500 with 4 deviations the line reads "120 Berechnungen von
                // Position 1 bis Position 500. Dabei sind 4 Abweichungen aufgetreten."
                writer.WriteLine(string.Format("{3} Berechnungen von Position {0} bis Position {1}. Dabei sind {2} Abweichungen aufgetreten.", startBspNr, endBspNr, errorCount, calculationCount));
                if (File.Exists(LOG_PATH))
                {
                    writer.WriteLine(string.Format("Die Abweichungen sind in der Datei \"{0}\" protokolliert.", new FileInfo(LOG_PATH).Name));
                }

                writer.WriteLine();

                /*IL091 Positionen, die wegen Fehler im Excel-Datei übersprungen wurden*/
                writer.WriteLine(string.Format("Es wurden {0} Positionen übersprungen, weil die Spalte \"Bewehrung\" den Eintrag \"#WERT!\" enthält.", NoCalculationNumbersFormExcel.Count));
                List<int> calculationExceptiondIDs = GetCalculationExceptionIDs();
                if (calculationExceptiondIDs.Count > 0)
                {
                    writer.WriteLine();
                    writer.WriteLine("Folgende Positionen wurden übersprungen:");
                    // Writes one position number per line in ascending order, as sorted by
                    // GetCalculationExceptionIDs.
                    calculationExceptiondIDs.ForEach(n =>
                                                     {
                                                         writer.WriteLine(n.ToString());
                                                     });
                }
            }
        }

        #endregion Methods
    }
}
