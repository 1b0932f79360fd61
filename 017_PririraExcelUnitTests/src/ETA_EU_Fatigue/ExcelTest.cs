/*
 * Checks the ETA design-code calculation against expected values from an Excel workbook, one
 * position (row) at a time, and records mismatches in a log file on the desktop. The static
 * constructor sets the workbook name and row range 9 to 1987 and deletes old logs. ClassInit then
 * builds a data root from the workbook, saves it as an .hdb file, and fills two static
 * dictionaries keyed by position name, one from that root and one from the workbook.
 * MyTestInitialize fetches the services for each test. The test method runs the calculation for
 * each fatigue position and compares reflected properties by name, and it passes only if both
 * dictionaries end empty and no log was written.
 */
namespace Pririra.ExcelUnitTests.ETA_EU_Fatigue
{
    using System;
    using System.Collections.Generic;
    using System.IO;
    using System.Linq;
    using System.Reflection;
    using System.Windows.Forms;
    using Pririra.Calculation.Contracts;
    using Pririra.Calculation.ETA;
    using Pririra.ExcelUnitTests.ETA_EU_Fatigue;
    using SellaVia.Common;
    using SellaVia.Data;
    using SellaVia.Measurement;
    using Microsoft.VisualStudio.TestTools.UnitTesting;
    using ProFi.Contracts;
    using ProFi.Project;

    [TestClass]
    public class ExcelTest : ExcelTestBase
    {
        #region properties

        #region static properties

        /// <summary>
        /// Workbook file name, resolved under UnitTestProperties.Directory in the ExcelTests
        /// subfolder by ClassInit.
        /// </summary>
        public static string XlsFileName { get; set; }

        /// <summary>
        /// Shared generator that turns the workbook rows into the data root; its row range is
        /// reused by loadExcPositions so both sources read the same rows.
        /// </summary>
        public static ExcelDataRootGenerator ExcelDataRootGenerator { get; set; }

        #endregion static properties

        /// <summary>
        /// Set by the MSTest runner before each test; only stored here.
        /// </summary>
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

        private TestContext m_testContextInstance;

        /// <summary>
        /// Service references below are filled by MyTestInitialize before every test and used by
        /// Compare and the request handler.
        /// </summary>
        public ProFi.Contracts.IViewController ViewController { get; set; }
        public ICalculationService CalculationService { get; set; }
        public IRequestService Request { get; set; }
        public IOptionsService OptionsService { get; set; }

        /// <summary>
        /// HDB Positionen
        /// Positionsnummer ist der Schlüssel
        /// </summary>
        protected static Dictionary<string, IBasePosition> m_hdbPositionDictionary;

        /// <summary>
        /// Excel-Positionen
        /// Positionsnummer ist der Schlüssel
        /// </summary>
        protected static Dictionary<string, ExcelPosition> m_excPositionDictionary;

        /// <summary>
        /// Deviation log on the desktop; Compare and CompareBoundProofList append to it, and its
        /// existence at the end fails the test.
        /// </summary>
        protected static string LOG_PATH;

        /// <summary>
        /// Summary log written by ListSkippedPositions, only when the deviation log exists.
        /// </summary>
        protected static string LOG_PATH_SkippedPositions;

        #endregion properties

        #region methods

        /// <summary>
        /// Runs once before any static member is used, so the deletions clear logs left from an
        /// earlier run. File.Delete does not throw when the file is absent.
        /// </summary>
        static ExcelTest()
        {
            XlsFileName = "FDB_II_EU_EUR_Unit_Tests.xlsm";
            ExcelDataRootGenerator = new ExcelDataRootGenerator();
            ExcelDataRootGenerator.DesignCode = "ETA";
            ExcelDataRootGenerator.FirstDataRowNumber = 9;
            ExcelDataRootGenerator.LastDataRowNumber = 1987;
            LOG_PATH = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), "ExcelTest.FDB II-EU (Ermüdung).txt");
            LOG_PATH_SkippedPositions = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), "ExcelTest.FDB II-EU (Ermüdung) (übersprungene Positionen).txt");
            File.Delete(LOG_PATH);
            File.Delete(LOG_PATH_SkippedPositions);
        }

        /// <summary>
        /// Runs once before the test method; it must finish before Compare_ETA_EU_FatigueDesign,
        /// which reads both dictionaries. When testContext is null or the workbook file is missing,
        /// the dictionaries stay unassigned.
        /// </summary>
        [ClassInitialize]
        public static void ClassInit(TestContext testContext)
        {
            ProgramProperties.UseOldBoundProofData = false;
            // Reaches the private static fields of the Windows Forms Application class by
            // reflection so the product name can be forced to "HDB".
            var info = typeof(Application).GetField("productName", System.Reflection.BindingFlags.Static | System.Reflection.BindingFlags.Public | System.Reflection.BindingFlags.NonPublic);
            var x = typeof(Application).GetField("productVersion", System.Reflection.BindingFlags.Static | System.Reflection.BindingFlags.Public | System.Reflection.BindingFlags.NonPublic);

            // The field is static, so the object passed as target is ignored and only the value
            // matters.
            info.SetValue(Application.ProductName, "HDB");

            if (testContext != null)
            {
                string directory = UnitTestProperties.Directory;

                m_hdbPositionDictionary = new Dictionary<string, IBasePosition>();
                m_excPositionDictionary = new Dictionary<string, ExcelPosition>();

                StructurePosition.PositionTag = "HDB_CALCULATION";

                // Combines the test directory, the ExcelTests folder and the workbook name, e.g.
                // <dir>\ExcelTests\FDB_II_EU_EUR_Unit_Tests.xlsm.
                string xlsFilePath = Path.Combine(UnitTestProperties.Directory, "ExcelTests", XlsFileName);
                if (File.Exists(Path.Combine(directory, xlsFilePath)))
                {
                    // Empties the shared root first so the generated positions are the only
                    // content when it is saved and read back.
                    ApplicationServices.getSingletonService<IDataElementService>().Root.Clear();
                    // Swaps the extension after the last dot, e.g.
                    // ...\FDB_II_EU_EUR_Unit_Tests.xlsm becomes ...\FDB_II_EU_EUR_Unit_Tests.hdb.
                    string xlsFilePath_hdb = xlsFilePath.Substring(0, xlsFilePath.LastIndexOf('.')) + ".hdb";
                    ExcelDataRootGenerator.SaveAsHDB(ApplicationServices.getSingletonService<IDataElementService>(), xlsFilePath);
                    ApplicationServices.getSingletonService<IDataElementService>().Root.Save(Path.Combine(UnitTestProperties.Directory, xlsFilePath_hdb));

                    //normal load.
                    loadHDBPositions(string.Empty);

                    // Loads the expected values from the same workbook, so both dictionaries hold
                    // keys taken from the same rows.
                    loadExcPositions(xlsFilePath);
                }
            }
        }

        /// <summary>
        /// Class cleanup: resets the bound-proof flag and tears down the application services
        /// singleton after all tests.
        /// </summary>
        [ClassCleanup]
        public static void ClassInit()
        {
            ProgramProperties.UseOldBoundProofData = false;
            ApplicationServices.Destroy();
        }

        /// <summary>
        /// Runs before each test: gets the view controller, calculation and request services,
        /// unlocks the plus service with the stored password, enables it, and sets its private
        /// isErrorAsWarning field to true when that field exists.
        /// </summary>
        [TestInitialize]
        public void MyTestInitialize()
        {
            ViewController = ApplicationServices.GetInstance().GetService<ProFi.Contracts.IViewController>();
            CalculationService = ApplicationServices.GetInstance().GetService<ICalculationService>();
            Request = (IRequestService)ApplicationServices.GetInstance().GetService(typeof(IRequestService));
            this.ViewController.Refresh();
            IPlusService plusService = (IPlusService)ApplicationServices.GetInstance().GetService(typeof(IPlusService));
            plusService.WillUnlock(Password.GetPassword());
            plusService.Enabled = true;

            // The field is private, so it is found by name through reflection; if it is missing,
            // nothing is set.
            System.Reflection.FieldInfo fieldIsErrorAsWarning = plusService.GetType().GetField("isErrorAsWarning", System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance);
            if (fieldIsErrorAsWarning != null)
            {
                fieldIsErrorAsWarning.SetValue(plusService, true);
            }

            this.OptionsService = ApplicationServices.GetInstance().GetService<IOptionsService>();
        }

        /// <summary>
        /// Holds the ID of the most recent request seen by calculation_Requesting.
        /// </summary>
        private string RequestingID;
        /// <summary>
        /// Preset answers for yes/no prompts, keyed by request ID; filled by the test method.
        /// </summary>
        protected Dictionary<string, YesNoRequest> YesNoAnswers = new Dictionary<string, YesNoRequest>();
        /// <summary>
        /// ID of the option chosen for option prompts.
        /// </summary>
        protected string OptionAnswer = string.Empty;

        /// <summary>
        /// Handler for prompts the calculation raises while it runs. A yes/no request gets an
        /// answer only if its ID is in YesNoAnswers. An option request gets the first option whose
        /// ID equals OptionAnswer. Other requests, and requests with no match, are left unchanged.
        /// </summary>
        protected void calculation_Requesting(object sender, RequestEventArgs e)
        {
            RequestingID = e.Request.ID;
            if (e.Request is IRequest<YesNoRequest>)
            {
                if (YesNoAnswers.ContainsKey(e.Request.ID))
                {
                    ((IRequest<YesNoRequest>)e.Request).Answer = YesNoAnswers[e.Request.ID];
                }
            }
            else if (e.Request is IOptionsRequest)
            {
                IOptionsRequest optionRequest = (IOptionsRequest)e.Request;
                for (int i = 0; i <= optionRequest.Options.Count - 1; i++)
                {
                    if (optionRequest.Options[i].ID == this.OptionAnswer)
                    {
                        optionRequest.Answer = optionRequest.Options[i];
                        break;
                    }
                }
            }
        }

        /// <summary>
        /// Position numbers that the Excel factory marked as not to be calculated; captured by
        /// loadExcPositions and used for both filtering and the summary.
        /// </summary>
        private static List<int> NoCalculationNumbersFormExcel;

        /// <summary>
        /// Inclusive position-number range compared by the test method.
        /// </summary>
        protected int startBspNr, endBspNr;

        /// <summary>
        /// Counts deviations appended to the log; reset at the start of the test method.
        /// </summary>
        private int errorCount;
        /// <summary>
        /// Counts every key visited by the loop, including positions skipped by the filter.
        /// </summary>
        private int calculationCount;

        /// <summary>
        /// Main test: walks all Excel keys, compares each fatigue position that is in range and not
        /// excluded, and removes every visited key from both dictionaries. It ends with four
        /// asserts: both dictionaries empty, no deviation log, and no collected assertion failures.
        /// </summary>
        [TestMethod, TestCategory("FDB II - Exceltests")]
        public void Compare_ETA_EU_FatigueDesign()
        {
            // Sets a static calculation default for this run; it is set back to 0 at the end of
            // the method.
            LatticeGirderArrangementStrategyCase9.default_nom_cr = 40;

            // Subscribing means prompts raised during CalculationService.Start are answered from
            // YesNoAnswers and OptionAnswer instead of waiting for input.
            errorCount = 0;
            ((IRequesting)Request).Requesting += new IRequesting.RequestingEventHandler(calculation_Requesting);
            // Clears the answers before adding them, so a repeated run does not fail with
            // duplicate keys in Add.
            YesNoAnswers.Clear();
            YesNoAnswers.Add("RohGreaterEqualMinRoh", YesNoRequest.No);
            YesNoAnswers.Add("VEdGreaterVRdmaxIncreaseRoh", YesNoRequest.No);
            YesNoAnswers.Add("ContinuousPerimeterIsNotPossible", YesNoRequest.No);
            YesNoAnswers.Add("ContinuousPerimeterIsPossible", YesNoRequest.No);
            YesNoAnswers.Add("BondProofLatticeGriderDistanceToSmallSwitchToFDBII", YesNoRequest.No);
            // Option requests are answered with the option whose ID is "Cancel", if the request
            // offers one.
            OptionAnswer = "Cancel";

            List<AssertFailedException> failed = new List<AssertFailedException>();

            //BspNr muss nicht unbedingt mit der arrayposition der Liste übereinstimmen
            startBspNr = 1;
            // Upper bound is the PositionNumber of the last entry enumerated from the Excel
            // dictionary, with lower bound 1, so by default the whole enumerated range is
            // compared.
            endBspNr = m_excPositionDictionary.Last().Value.PositionNumber;

            // Distinct, ascending position numbers to skip; see GetCalculationExceptionIDs.
            var nonCalculationIDs = GetCalculationExceptionIDs();

            // Iterates over a copy of the keys, because the finally block removes entries from the
            // dictionaries during the loop.
            IList<string> list = new List<string>(m_excPositionDictionary.Keys);
            while (list.Count > 0)
            {
                // Each key is a position name; the HDB lookup below needs the same name, otherwise
                // a KeyNotFoundException leaves the loop, since only AssertFailedException is
                // caught here.
                string fqpn = list[0];
                calculationCount++;
                try
                {
                    ExcelPosition exc = m_excPositionDictionary[list[0]];
                    IBasePosition hdb = m_hdbPositionDictionary[fqpn];
                    // A position is compared only if its number is within [startBspNr, endBspNr],
                    // it is not in the exclusion list, and the Excel row is a fatigue design; all
                    // other keys are only removed.
                    int positionNumber = (int)exc.PositionNumber;
                    if (positionNumber >= startBspNr && positionNumber <= endBspNr &&
                        !nonCalculationIDs.Contains(positionNumber) &&
                        exc.IsFatigueDesign)
                    {
                        Compare(hdb, exc);
                    }
                }
                catch (AssertFailedException e)
                {
                    //Dieser Fehler ist zu ignorieren. Üblicherweise war er zu genau in der Exceldatei. Er lag aber innerhalb eines Shortrun.
                    //=DWENN(ISTZAHL(TAB[@[lcrit]])=WAHR;ABS(TAB[@[vRd,c,m,crit]]-TAB[@[vRd,c,m,a]])<0,0005;FALSCH) ist bei einem Error nicht immer WAHR
                    if (Math.Abs(m_excPositionDictionary[list[0]].AsC + 1) > 0.0001 & Math.Abs(m_excPositionDictionary[list[0]].u0 + 1) > 0.0001)
                    {
                        failed.Add(e);
                        Console.WriteLine("Assert failed on {0}:\\t{1}", fqpn, e.Message);
                    }
                }
                finally
                {
                    // cleanup
                    if (m_hdbPositionDictionary.ContainsKey(fqpn))
                    {
                        // Removing every visited key, whether it was compared, skipped or failed,
                        // is what lets the final asserts require empty dictionaries. Any HDB name
                        // with no Excel counterpart stays in the dictionary and fails the second
                        // assert.
                        m_hdbPositionDictionary.Remove(fqpn);
                    }
                    if (m_excPositionDictionary.ContainsKey(fqpn))
                    {
                        m_excPositionDictionary.Remove(fqpn);
                    }
                    list.RemoveAt(0);
                }
            }
            // The log exists only if at least one deviation was written during this run, because
            // the static constructor deleted it.
            if (File.Exists(LOG_PATH))
            {
                ListSkippedPositions();
            }

            Assert.AreEqual(0, m_excPositionDictionary.Keys.Count, "remaining excel positions");
            Assert.AreEqual(0, m_hdbPositionDictionary.Keys.Count, "remaining hdb positions");
            // Comparison mismatches do not throw out of Compare; they are only logged, so this
            // assert is what turns logged deviations into a test failure.
            Assert.IsFalse(File.Exists(LOG_PATH), string.Format("Fehler in der Datei: \"{0}\" dokumentiert.", LOG_PATH));
            Assert.IsFalse(failed.Count > 0, "Test failed");

            //Alte Einstellunge wieder herstellen
            LatticeGirderArrangementStrategyCase9.default_nom_cr = 0;
        }

        /// <summary>
        /// Reads all positions of the shared data root into the HDB dictionary. An empty or null
        /// file name uses the root already in memory, as ClassInit does after generating it. Each
        /// position is cast to HDBPosition, so any other IBasePosition throws, and Add throws on a
        /// duplicate name.
        /// </summary>
        protected static void loadHDBPositions(string fileName)
        {
            var data = ApplicationServices.getSingletonService<IDataElementService>().Root;
            if (!string.IsNullOrEmpty(fileName))
            {
                data.Load(fileName);
            }
            // Positions come from a depth-first walk of the component tree.
            var positions = getPositions(data.RootComponent);
            m_hdbPositionDictionary.Clear();
            foreach (HDBPosition position in positions)
            {
                m_hdbPositionDictionary.Add(position.Name, position);
            }
        }

        /// <summary>
        /// Reads the workbook rows 9 to 1987 into the Excel dictionary keyed by position name,
        /// where Add throws on a duplicate name, and stores the factory's list of rows not to
        /// calculate.
        /// </summary>
        protected static void loadExcPositions(string fileName)
        {
            var factory = new ExcelPositionFactory() { FirstDataRowNumber = ExcelDataRootGenerator.FirstDataRowNumber, LastDataRowNumber = ExcelDataRootGenerator.LastDataRowNumber };
            var positions = factory.LoadFile(fileName);
            NoCalculationNumbersFormExcel = factory.NoCalculationNumbers;

            m_excPositionDictionary.Clear();
            foreach (var position in positions)
            {
                m_excPositionDictionary.Add(position.Name, position);
            }
        }

        /// <summary>
        /// Collects positions recursively: each IBasePosition in a component's list is added, each
        /// nested StructureComponent is searched the same way, in list order, and any other object
        /// is ignored. A null component gives an empty list.
        /// </summary>
        private static IList<IBasePosition> getPositions(StructureComponent component)
        {
            List<IBasePosition> list = new List<IBasePosition>();
            if (component != null)
            {
                foreach (Object obj in component.List)
                {
                    if (obj is IBasePosition)
                    {
                        list.Add((IBasePosition)obj);
                    }
                    else if (obj is StructureComponent)
                    {
                        list.AddRange(getPositions((StructureComponent)obj));
                    }
                }
            }
            return list;
        }

        #region sub methods

        /// <summary>
        /// Virtual, so a derived test can return more numbers to skip. Union drops duplicates and
        /// OrderBy sorts them, e.g. Excel numbers [12, 5, 12] give [5, 12].
        /// NoCalculationNumbersFormExcel must already be set by loadExcPositions, since Union
        /// throws on null.
        /// </summary>
        protected virtual List<int> GetCalculationExceptionIDs()
        {
            var result = new List<int>();

            return result.Union(NoCalculationNumbersFormExcel).OrderBy(n => n).ToList();
        }

        /// <summary>
        /// Vergeich der Positionen
        /// </summary>
        /// <param name="position"></param>
        /// <param name="excelPosition"></param>
        private void Compare(IBasePosition position, ExcelPosition excelPosition)
        {
            // Sets the position as the model and runs the calculation. It then takes the
            // CalculationEU result either directly or from the dynamic part of a
            // MultipleCalculation. Every public property of that result whose type is comparable
            // and whose name is not excluded is checked against the same-named ExcelPosition
            // property.
            this.ViewController.Model = (SellaVia.Common.IModel)position;
            this.CalculationService.Start();
            CalculationEU calcEu = this.CalculationService.PririraCalculationStrategy as CalculationEU;
            if (calcEu == null)
            {
                calcEu = (this.CalculationService.PririraCalculationStrategy as MultipleCalculation).DynamicCalculation as CalculationEU;
            }

            //Hier werden die Property-Namen hinzugefügt, die nicht verglichen werden sollen
            List<PropertyInfo> hdbPropertyInfos = new List<PropertyInfo>(calcEu.GetType().GetProperties());

            // Names in this list are skipped by the final loop; adding a name twice is harmless
            // because only Contains is used.
            List<string> excludedList = new List<string>();
            #region alle PropertyInfos, die Überhaupt nicht verglichen werden sollen
            excludedList.Add("GirdersCount");
            excludedList.Add("StrategyModel");
            excludedList.Add("DesignCode");
            excludedList.Add("GeoCase");
            excludedList.Add("HasOpenings");
            excludedList.Add("Openings");
            excludedList.Add("PositionOfEdge");
            excludedList.Add("LatticeGirderDirection");
            excludedList.Add("JointParallelToFDB");
            excludedList.Add("JointPerpendicularToFDB");
            excludedList.Add("DistanceBesideColumn");
            excludedList.Add("DistanceToFaceOfColumn");
            excludedList.Add("IsVerificationOfShearAtTheInterface");
            excludedList.Add("SlabType");
            excludedList.Add("p");
            excludedList.Add("Beta");
            excludedList.Add("DIN4149");
            excludedList.Add("latticeGirderArrangementStrategy");
            excludedList.Add("aIsBladeColumn");
            excludedList.Add("bIsBladeColumn");
            excludedList.Add("IsBladeColumn");
            excludedList.Add("a1");
            excludedList.Add("b1");
            excludedList.Add("fck");
            excludedList.Add("fcd");
            excludedList.Add("fyk");
            excludedList.Add("fyk_FDBII");
            excludedList.Add("max_roh");
            excludedList.Add("ucrit");
            excludedList.Add("vRdc_m_crit");
            excludedList.Add("vRdc_m_a");
            excludedList.Add("min_vRdc_m_crit");
            excludedList.Add("min_vRdc_m_a");
            excludedList.Add("VRdc_max");
            excludedList.Add("CRdc_a");
            excludedList.Add("PerimeterType");
            excludedList.Add("InnerPerimeterType");
            excludedList.Add("OuterPerimeterType");
            excludedList.Add("eta");
            excludedList.Add("AsReq");
            excludedList.Add("As_Req");
            excludedList.Add("AsReqUaDelta1cm");
            excludedList.Add("CircularRingWidths");
            excludedList.Add("Arrangement");
            excludedList.Add("DirectionOfLoad");
            excludedList.Add("UpperLoopOfDiagonals");
            excludedList.Add("MaxLatticeGirderLength");
            excludedList.Add("ls_prov");
            excludedList.Add("ErrorID");
            excludedList.Add("IsReinforcementRequired");
            excludedList.Add("VEd_x_BetaFactor");
            excludedList.Add("LoadIncreaseResults");
            excludedList.Add("d_crit");
            excludedList.Add("InnerPerimeter");
            excludedList.Add("OuterPerimeter");
            excludedList.Add("kappa");
            excludedList.Add("VRdmax_u0_Formula");
            excludedList.Add("BetaRed");
            excludedList.Add("MaxRho");
            excludedList.Add("Rho");
            excludedList.Add("ACrit");
            excludedList.Add("CRdc_VRdMax");
            excludedList.Add("VRdcAddDeltaVEd");
            excludedList.Add("ls_ACrit");
            excludedList.Add("ucrit_ls_ACrit");
            excludedList.Add("vRdc1_m2");
            excludedList.Add("vmin_Factor");
            excludedList.Add("vmin_m2");
            excludedList.Add("Acrit_lsw");
            excludedList.Add("VRdc_a");
            excludedList.Add("VRdc_aAddDeltaVEd");
            excludedList.Add("vRdc_a_m2");
            excludedList.Add("vmin_a_m2");
            excludedList.Add("LsAvailable");
            excludedList.Add("LsReq");
            excludedList.Add("UAvailable");
            excludedList.Add("UReq");
            excludedList.Add("VEdM");
            excludedList.Add("VRdCtM");
            excludedList.Add("BoundProofIsSuccess");
            excludedList.Add("Product");
            excludedList.Add("Status");
            excludedList.Add("IsDataWritingBack");
            excludedList.Add("IsRepeated");
            excludedList.Add("RhoProvider");
            excludedList.Add("IsOk");
            excludedList.Add("ErrorCode");
            excludedList.Add("IsEdgeDown");
            excludedList.Add("IsEdgeLeft");
            excludedList.Add("IsEdgeRight");
            excludedList.Add("IsEdgeUp");
            excludedList.Add("ReqRohBondProof15d");
            excludedList.Add("minRohDIN4149");
            excludedList.Add("vorhRohDIN4149");
            excludedList.Add("VRdcMaxPreFactor");
            excludedList.Add("IsManualInputMaxGirdBesidesCount");
            excludedList.Add("IsManualInputMaxGirdFrontCount");
            excludedList.Add("MaxGirdBesidesCount");
            excludedList.Add("MaxGirdFrontCount");
            excludedList.Add("BoundProofLatticeGirderAgainstShearSummary");
            excludedList.Add("ArrangeFdbIIConstructively");
            excludedList.Add("MinLatticeGirderLength");
            excludedList.Add("JointWidth");
            excludedList.Add("l_bar_x");
            excludedList.Add("l_bar_y");
            excludedList.Add("l_bar_x_Formula");
            excludedList.Add("l_bar_y_Formula");
            excludedList.Add("l_bar_x_Slablength");
            excludedList.Add("l_bar_y_Slablength");
            excludedList.Add("l_bar_x_Slablength_Formula");
            excludedList.Add("l_bar_y_Slablength_Formula");
            excludedList.Add("ElementStaggering");
            excludedList.Add("DiameterTransverseReinforcement");
            excludedList.Add("DiameterLongitudinalReinforcement");
            excludedList.Add("LatticeGirderHeightsFreely");
            excludedList.Add("VRdc_out_fat");
            excludedList.Add("IsSimultaneouslyStaticAndFatigueLoading");
            excludedList.Add("IsSkipBoundproofErrors");
            excludedList.Add("lout");
            excludedList.Add("lcrit");
            excludedList.Add("BetaRedEQBeta");
            excludedList.Add("ParallelAligned");
            #endregion alle PropertyInfos, die Überhaupt nicht verglichen werden sollen
            // Fatigue inputs and results are skipped for non-fatigue rows. For fatigue rows only
            // the given inputs are skipped, and the test method compares only fatigue rows.
            if (!excelPosition.IsFatigueDesign)
            {
                #region alle PropertyInfos, die bei nicht Ermüdungsnachweisen nicht verglichen werden sollen
                excludedList.Add("IsFatigueDesign");
                excludedList.Add("Min_VEd_fat");
                excludedList.Add("Max_VEd_fat");
                excludedList.Add("NumberOfLoadCycles");
                excludedList.Add("Is_As_necessary_fat");
                excludedList.Add("k_Fat_VRdc");
                excludedList.Add("beta_x_max_Ved_Div_VRdc");
                excludedList.Add("k_Add_045_x_beta_x_minVed_Div_VRdc");
                excludedList.Add("k_Fat_VRdmax");
                excludedList.Add("beta_x_max_Ved_Div_VRdmax");
                excludedList.Add("k_Add_045_x_beta_x_minVed_Div_VRdmax");
                excludedList.Add("k_Fat_VRdc_out");
                excludedList.Add("betaRed_x_max_Ved_Div_VRdc_out");
                excludedList.Add("k_Add_045_x_betaRed_x_minVed_Div_VRdc_out");
                excludedList.Add("Is_VRdmaxFatGreaterAllowed");
                excludedList.Add("Gamma_fat");
                excludedList.Add("Delta_Sk");
                excludedList.Add("DeltaSigmaRsk");
                excludedList.Add("As_req_fat");
                #endregion alle PropertyInfos, die bei nicht Ermüdungsnachweisen nicht verglichen werden sollen
            }
            else
            {
                #region alle PropertyInfos, die bei  Ermüdungsnachweisen nicht verglichen werden sollen, weil es Vorgaben sind
                // Dinge, die vorgegeben werden.
                excludedList.Add("IsFatigueDesign");
                // NumberOfLoadCycles is compared only for the Case1_1Directions design case; every
                // other case skips it.
                if ((position as HDBPosition).Pririra.FatigueDesign.DesignCase != EFatigueLoadingCase.Case1_1Directions)
                    excludedList.Add("NumberOfLoadCycles");
                excludedList.Add("Is_As_necessary_fat");
                excludedList.Add("k_Fat_VRdc_out");
                excludedList.Add("Is_VRdmaxFatGreaterAllowed");
                excludedList.Add("DeltaSigmaRsk");
                #endregion alle PropertyInfos, die bei  Ermüdungsnachweisen nicht verglichen werden sollen, weil es Vorgaben sind
            }
            // Unit cases 5 to 7 skip b, case 8 skips u0, a and b, and case 9 skips u0 and b; other
            // cases add nothing.
            switch (position.Common.UnitCase)
            {
                case 5:
                case 6:
                case 7:
                    excludedList.Add("b");
                    break;

                case 8:
                    excludedList.Add("u0");
                    excludedList.Add("a");
                    excludedList.Add("b");
                    break;

                case 9:
                    excludedList.Add("u0");
                    excludedList.Add("b");
                    break;

                default:
                    break;
            }

            // If the calculation has no Is_As_necessary property, both flags stay true and the
            // reinforcement exclusions below are not added.
            PropertyInfo pet = hdbPropertyInfos.Where(pes => pes.Name == "Is_As_necessary").FirstOrDefault();

            bool isAsNecessary = true;
            bool hdbIsAsNecessary = true;
            if (pet != null)
            {
                hdbIsAsNecessary = (bool)(pet.GetValue(calcEu, null));
                isAsNecessary = (bool)(excelPosition.GetType().GetProperty(pet.Name).GetValue(excelPosition, null));
            }

            // AsC of -1 in Excel skips AsC; the two l_bar names are already in the list, so adding
            // them again changes nothing.
            if (Math.Abs(excelPosition.AsC + 1) < 0.0001)
            {
                excludedList.Add("AsC");
                excludedList.Add("l_bar_x");
                excludedList.Add("l_bar_y");
            }

            // Required-reinforcement and related fatigue values are skipped only when both sides
            // agree that no reinforcement is needed; if either side needs it, they are compared.
            if (!hdbIsAsNecessary && !isAsNecessary)
            {
                excludedList.Add("As_Req");
                excludedList.Add("ua_req");
                excludedList.Add("ls_req");
                excludedList.Add("BetaRed_req");
                excludedList.Add("k_Fat_VRdmax");
                excludedList.Add("beta_x_max_Ved_Div_VRdmax");
                excludedList.Add("k_Add_045_x_beta_x_minVed_Div_VRdmax");
                excludedList.Add("k_Fat_VRdc_out");
                excludedList.Add("betaRed_x_max_Ved_Div_VRdc_out");
                excludedList.Add("k_Add_045_x_betaRed_x_minVed_Div_VRdc_out");
                excludedList.Add("Gamma_fat");
                excludedList.Add("As_req_fat");
            }

            // Without shear verification at the interface, the bond-proof list and its length are
            // not compared.
            if (!(position as HDBPosition).Pririra.VerificationOfShear)
            {
                excludedList.Add("BoundProofList");
                excludedList.Add("l_sw_BondProof");
            }

            // Keeps only properties of type bool, double, int, string, List<double> or
            // IList<IBondProofValues>. RemoveAt(i--) steps back one index, so after removing at i
            // = 3 the loop looks at index 3 again, which now holds the next property.
            for (int i = 0; i <= hdbPropertyInfos.Count - 1; i++)
            {
                if (i == hdbPropertyInfos.Count)
                    break;

                PropertyInfo info = hdbPropertyInfos[i];

                if (info.PropertyType != typeof(bool) &&
                    info.PropertyType != typeof(double) &&
                    info.PropertyType != typeof(int) &&
                    info.PropertyType != typeof(string) &&
                    info.PropertyType != typeof(List<double>) &&
                    info.PropertyType != typeof(IList<IBondProofValues>))
                {
                    hdbPropertyInfos.RemoveAt(i--);
                }
            }

            foreach (PropertyInfo property in hdbPropertyInfos)
            {
                if (!excludedList.Contains(property.Name))
                {
                    // The Excel position name is passed as the path prefix of each failure
                    // message, e.g. "<name>.AsC".
                    Compare(calcEu, excelPosition, property, string.Format("{0}", excelPosition.Name));
                }
            }
        }

        /// <summary>
        /// Vergleicht Eigenschaften
        /// </summary>
        /// <param name="hdb"></param>
        /// <param name="exc"></param>
        /// <param name="property"></param>
        /// <param name="fqpn">aufrufender Pfad als String</param>
        private void Compare(object hdb, ExcelPosition exc, PropertyInfo property, string fqpn)
        {
            // Assertion failures and any other exception in this method are caught below and
            // become log lines, so they never reach the caller.
            PropertyInfo propertyCompared = exc.GetType().GetProperty(property.Name);
            try
            {
                Assert.IsNotNull(propertyCompared,
                    string.Format("{0} not found on ExcelPosition. HDB-Value: {1}", property.Name, property.GetValue(hdb, null)));
                if (property.PropertyType == typeof(double))
                {
                    double hdbValue = (double)property.GetValue(hdb, null);
                    double excelValue = (double)propertyCompared.GetValue(exc, null);
                    // Tolerance comes from ExcelPosition.getDelta using the property name and the
                    // expected value.
                    double delta = exc.getDelta(property.Name, excelValue);
                    Assert.AreEqual(excelValue, hdbValue, delta, string.Format("{0}.{1}", fqpn, property.Name));
                }
                else if (property.PropertyType == typeof(List<double>))
                {
                    List<double> hdbValue = (List<double>)property.GetValue(hdb, null);
                    List<double> excelValue = (List<double>)propertyCompared.GetValue(exc, null);
                    // Compares only the shorter length; extra elements are ignored, e.g. 5
                    // calculated and 3 Excel values check indexes 0 to 2.
                    for (int i = 0; i < Math.Min(hdbValue.Count, excelValue.Count); i++)
                    {
                        double delta = exc.getDelta(property.Name, excelValue[i]);
                        Assert.AreEqual(excelValue[i], hdbValue[i], delta, string.Format("{0}.{1}({2})", fqpn, property.Name,
                            exc.IndexName(property.Name, i)));
                    }
                }
                else if (property.Name == "BoundProofList")
                {
                    IList<IBondProofValues> hdbValue = (IList<IBondProofValues>)property.GetValue(hdb, null);
                    IList<IBondProofValues> excelValue = (IList<IBondProofValues>)propertyCompared.GetValue(exc, null);
                    CompareBoundProofList(exc, hdbValue, excelValue, fqpn, property.Name);
                }
                else
                {
                    // Remaining types are compared with object equality, with no tolerance.
                    Assert.AreEqual(propertyCompared.GetValue(exc, null),
                                    property.GetValue(hdb, null),
                                    string.Format("{0}.{1}", fqpn, property.Name));
                }
            }
            catch (Exception e)
            {
                CalculationEU calcEu = CalculationService.PririraCalculationStrategy as CalculationEU;
                if (calcEu == null)
                {
                    calcEu = (this.CalculationService.PririraCalculationStrategy as IDesignCodeMultipleCalculation).StaticCalculation as CalculationEU;
                }
                // A deviation is logged and counted only when the calculation status is OK and the
                // Excel u0 is not -1; otherwise it is dropped silently.
                if (calcEu.Status.OK && Math.Abs(exc.u0 + 1) > 0.0001) //so lange kein Fehler aufgetreten ist
                {
                    using (TextWriter textWriter = File.AppendText(LOG_PATH))
                    {
                        textWriter.WriteLine(MessageText(e.Message));
                        errorCount++;
                    }
                }
            }
        }

        /// <summary>
        /// Compares up to the first eight rings of the calculated bond-proof list, field by field,
        /// with a fixed tolerance of 0.01 in mm, mm² or MPa. Each field has its own try block, so
        /// one mismatch does not stop the rest. An Excel list shorter than the calculated one, or
        /// an entry that is not a fatigue type, throws inside the try and is logged like a
        /// mismatch.
        /// </summary>
        private void CompareBoundProofList(ExcelPosition exc, IList<IBondProofValues> hdb, IList<IBondProofValues> excel, string fqpn, string propertyName)
        {
            // Shared logging rule, the same as in the property comparison: log and count only when
            // the calculation status is OK and the Excel u0 is not -1.
            Action<Exception> action = delegate (Exception e)
            {
                CalculationEU calcEu = ((this.CalculationService.PririraCalculationStrategy as MultipleCalculation).DynamicCalculation as CalculationEU);
                if (calcEu == null)
                {
                    calcEu = (this.CalculationService.PririraCalculationStrategy as IDesignCodeMultipleCalculation).StaticCalculation as CalculationEU;
                }
                if (calcEu.Status.OK && Math.Abs(exc.u0 + 1) > 0.0001) //so lange kein Fehler aufgetreten ist
                {
                    using (TextWriter textWriter = File.AppendText(LOG_PATH))
                    {
                        textWriter.WriteLine(MessageText(e.Message));
                        errorCount++;
                    }
                }
            };

            for (int i = 0; i < Math.Min(hdb.Count, 8); i++) //does not check for fmax at the moment
            {
                try
                {
                    // Values are converted to explicit units before comparing, so the 0.01
                    // tolerance means 0.01 mm here.
                    Assert.AreEqual(excel[i].z.get_Value(Linear.mm), hdb[i].z.get_Value(Linear.mm), 0.01,
                        string.Format("{0}.{1}[{2}. Ring].z", fqpn, propertyName, i + 1));
                }
                catch (Exception e)
                {
                    action(e);
                }
                try
                {
                    Assert.AreEqual(excel[i].vRd_c.get_Value(Distributedload.MPa), hdb[i].vRd_c.get_Value(Distributedload.MPa), 0.01,
                            string.Format("{0}.{1}[{2}. Ring].vRd,c", fqpn, propertyName, i + 1));
                }
                catch (Exception e)
                {
                    action(e);
                }
                try
                {
                    Assert.AreEqual(excel[i].vRd_sy_MT.get_Value(Distributedload.MPa), hdb[i].vRd_sy_MT.get_Value(Distributedload.MPa), 0.01,
                            string.Format("{0}.{1}[{2}. Ring].v_Rd,sy,MT", fqpn, propertyName, i + 1));
                }
                catch (Exception e)
                {
                    action(e);
                }
                try
                {
                    Assert.AreEqual(excel[i].lu.get_Value(Linear.mm), hdb[i].lu.get_Value(Linear.mm), 0.01,
                            string.Format("{0}.{1}[{2}. Ring].lu", fqpn, propertyName, i + 1));
                }
                catch (Exception e)
                {
                    action(e);
                }
                try
                {
                    Assert.AreEqual(excel[i].u.get_Value(Linear.mm), hdb[i].u.get_Value(Linear.mm), 0.01,
                            string.Format("{0}.{1}[{2}. Ring].u", fqpn, propertyName, i + 1));
                }
                catch (Exception e)
                {
                    action(e);
                }
                try
                {
                    Assert.AreEqual(excel[i].Au.get_Value(Surface.mm2), hdb[i].Au.get_Value(Surface.mm2), 0.01,
                            string.Format("{0}.{1}[{2}. Ring].Au", fqpn, propertyName, i + 1));
                }
                catch (Exception e)
                {
                    action(e);
                }
                try
                {
                    Assert.AreEqual(excel[i].ved.get_Value(Distributedload.MPa), hdb[i].ved.get_Value(Distributedload.MPa), 0.01,
                            string.Format("{0}.{1}[{2}. Ring].v_Ed", fqpn, propertyName, i + 1));
                }
                catch (Exception e)
                {
                    action(e);
                }
                try
                {
                    // Fatigue-specific ring values require both entries to be the fatigue
                    // variants; the casts throw otherwise, and that exception is logged by action.
                    Assert.AreEqual(((ExcelBondProofValues_FatigueDesign)excel[i]).beta_x_Vedfat_Div_uz_Div_VRdimax.get_Value(Distributedload.MPa),
                        ((IBondProofValues_FatigueDesign)hdb[i]).beta_x_Vedfat_Div_uz_Div_VRdimax.get_Value(Distributedload.MPa), 0.01,
                        string.Format("{0}.{1}[{2}. Ring].BetaRed*max ved*gammaFat / VRd,max", fqpn, propertyName, i + 1));
                }
                catch (Exception e)
                {
                    action(e);
                }
                try
                {
                    Assert.AreEqual(((ExcelBondProofValues_FatigueDesign)excel[i]).k_Add_045_x_beta_x_minVedfat_Div_uz_Div_VRdimax.get_Value(Distributedload.MPa),
                        ((IBondProofValues_FatigueDesign)hdb[i]).k_Add_045_x_beta_x_minVedfat_Div_uz_Div_VRdimax.get_Value(Distributedload.MPa), 0.01,
                        string.Format("{0}.{1}[{2}. Ring].BetaRed*max ved*gammaFat / VRd,max", fqpn, propertyName, i + 1));
                }
                catch (Exception e)
                {
                    action(e);
                }
                try
                {
                    // This utilisation is compared as a plain number, with no unit conversion.
                    Assert.AreEqual(((ExcelBondProofValues_FatigueDesign)excel[i]).utilisation_VRdimax, ((IBondProofValues_FatigueDesign)hdb[i]).utilisation_VRdimax, 0.01,
                            string.Format("{0}.{1}[{2}. Ring].Ausnutzung fat", fqpn, propertyName, i + 1));
                }
                catch (Exception e)
                {
                    action(e);
                }
                try
                {
                    Assert.AreEqual(excel[i].vRd_sy_HDB.get_Value(Distributedload.MPa), hdb[i].vRd_sy_HDB.get_Value(Distributedload.MPa), 0.01,
                            string.Format("{0}.{1}[{2}. Ring].v_Rd,sy,FDBII", fqpn, propertyName, i + 1));
                }
                catch (Exception e)
                {
                    action(e);
                }
                try
                {
                    Assert.AreEqual(excel[i].req_vRd_sy_ZT.get_Value(Distributedload.MPa), hdb[i].req_vRd_sy_ZT.get_Value(Distributedload.MPa), 0.01,
                            string.Format("{0}.{1}[{2}. Ring].v_Rd,sy,ZT", fqpn, propertyName, i + 1));
                }
                catch (Exception e)
                {
                    action(e);
                }
                try
                {
                    Assert.AreEqual(excel[i].req_Distance_ZT.get_Value(Linear.mm), hdb[i].req_Distance_ZT.get_Value(Linear.mm), 0.01,
                            string.Format("{0}.{1}[{2}. Ring].s_GT", fqpn, propertyName, i + 1));
                }
                catch (Exception e)
                {
                    action(e);
                }
            }
        }

        /// <summary>
        /// Prints each EColumnIndex value and its name, with the number right-aligned in three
        /// characters, e.g. 7 prints as "  7".
        /// </summary>
        private void ListEColumnIndex()
        {
            foreach (int item in (int[])Enum.GetValues(typeof(EColumnIndex)))
            {
                Console.WriteLine("{0,3}  {1}", item, ((EColumnIndex)item).ToString());
            }
        }

        /// <summary>
        /// Appends a summary: number of positions visited, the compared range, number of
        /// deviations, the deviation log name if present, and the positions skipped by number.
        /// </summary>
        private void ListSkippedPositions()
        {
            using (TextWriter writer = File.AppendText(LOG_PATH_SkippedPositions))
            {
                // Placeholders are filled out of order: {3} is calculationCount, then {0} and {1}
                // give the range and {2} the error count.
                writer.WriteLine(string.Format("{3} Berechnungen von Position {0} bis Position {1}. Dabei sind {2} Abweichungen aufgetreten.",
                    startBspNr, endBspNr, errorCount, calculationCount));
                if (File.Exists(LOG_PATH))
                {
                    writer.WriteLine(string.Format("Die Abweichungen sind in der Datei \"{0}\" protokolliert.",
                        (new FileInfo(LOG_PATH)).Name));
                }
                writer.WriteLine();

                // This count is the factory's raw list, which may contain duplicates, while the
                // listing below uses the distinct sorted numbers.
                writer.WriteLine(string.Format("Es wurden {0} Positionen übersprungen, weil die Spalte \"Bewehrung\" den Eintrag \"#WERT!\" enthält.", NoCalculationNumbersFormExcel.Count));
                var list = GetCalculationExceptionIDs();
                if (list.Count > 0)
                {
                    writer.WriteLine();
                    writer.WriteLine("Folgende Positionen wurden übersprungen:");
                    list.ForEach(n => writer.WriteLine(n.ToString()));
                }
            }
        }
        #endregion sub methods
        #endregion methods
    }
}
