/*
 * Runs the ETA design calculation for positions generated from an Excel workbook and compares the
 * calculated values, property by property, with the expected values stored in the same workbook.
 * The static constructor fixes the workbook name and data row range and deletes old log files.
 * ClassInit turns the workbook into HDB data, saves it as an .hdb file next to the workbook, and
 * loads both the HDB positions and the Excel positions into static dictionaries keyed by position
 * name. Compare_ETA_EU then calculates each selected position and compares it with its Excel twin,
 * while calculation_Requesting answers questions the calculation raises. Deviations are appended
 * to a log file on the desktop instead of failing at once, and the test fails at the end if that
 * log exists.
 */
using SellaVia.Common;
using SellaVia.Data;
using SellaVia.Measurement;
using Microsoft.VisualStudio.TestTools.UnitTesting;
using ProFi.Contracts;
using ProFi.Project;
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;

namespace Pririra.ExcelUnitTests.ETA_EU
{
    /// <summary>
    /// MSTest class that runs the workbook comparison for the ETA design code; the shared workbook
    /// handling comes from ExcelTestBase.
    /// </summary>
    [TestClass]
    public class ExcelTest : ExcelTestBase
    {
        #region Constructor

        public ExcelTest()
        {
        }

        #endregion

        #region Fields

        /// <summary>
        /// Backing field for TestContext, set by the MSTest runner.
        /// </summary>
        private TestContext m_testContextInstance;
        /// <summary>
        /// HDB positions collected from the data root in ClassInit, keyed by position name;
        /// Compare_ETA_EU removes each entry once it has been processed.
        /// </summary>
        protected static Dictionary<string, IBasePosition> m_hdbPositionDictionary;
        /// <summary>
        /// Excel positions read from the workbook, keyed by the same names as the HDB dictionary so
        /// the two can be paired by name.
        /// </summary>
        protected static Dictionary<string, ExcelPosition> m_excPositionDictionary;
        /// <summary>
        /// Desktop file that collects every logged deviation; if it exists after the run, the test
        /// fails.
        /// </summary>
        protected static string LOG_PATH;
        /// <summary>
        /// Desktop file for the run summary and the list of skipped position numbers, written by
        /// ListSkippedPositions.
        /// </summary>
        protected static string LOG_PATH_SkippedPositions;
        /// <summary>
        /// Holds the ID of the most recent request handled by calculation_Requesting.
        /// </summary>
        private string RequestingID;
        /// <summary>
        /// Position numbers that the Excel factory reported as not calculable;
        /// GetCalculationExceptionIDs turns them into the skip list.
        /// </summary>
        private static List<int> NoCalculationNumbersFormExcel;
        #endregion

        #region Properties

        /// <summary>
        /// Workbook file name, resolved under the ExcelTests folder of UnitTestProperties.Directory
        /// in ClassInit.
        /// </summary>
        public static string XlsFileName { get; set; }
        /// <summary>
        /// Generator that converts the workbook rows into HDB data; its row range is also reused by
        /// loadExcPositions so both sides read the same rows.
        /// </summary>
        public static ExcelDataRootGenerator ExcelDataRootGenerator { get; set; }

        /// <summary>
        ///Ruft den Textkontext auf, der Informationen
        ///und Funktionalität für den aktuellen Testlauf bereitstellt, oder legt diese fest.
        ///</summary>
        public TestContext TestContext
        {
            get { return m_testContextInstance; }
            set { m_testContextInstance = value; }
        }
        /// <summary>
        /// Liefert oder setzt den Controller, der die Modelle der Klassen <see cref="IBasePosition"/> verwaltet. 
        /// </summary>
        public ProFi.Contracts.IViewController ViewController { get; set; }

        /// <summary>
        /// Calculation service used to start the calculation of the current model and to get its
        /// strategy object.
        /// </summary>
        public ICalculationService CalculationService { get; set; }

        /// <summary>
        /// Request service whose Requesting event is handled by calculation_Requesting during the
        /// run.
        /// </summary>
        public IRequestService Request { get; set; }

        /// <summary>
        /// Options service resolved in MyTestInitialize for each test.
        /// </summary>
        public IOptionsService OptionsService { get; set; }

        #endregion

        #region class initializer

        /// <summary>
        /// Runs once before any static member is used, so the workbook settings and log paths exist
        /// before ClassInit reads them.
        /// </summary>
        static ExcelTest()
        {
            // Only the file name is fixed here; ClassInit combines it with the unit test
            // directory.
            XlsFileName = "FDB_II_EU_EUR_Unit_Tests.xlsm";
            // Data rows 9 through 1987 of the workbook are read, with design code "ETA".
            ExcelDataRootGenerator = new ExcelDataRootGenerator()
            {

                DesignCode = "ETA",
                FirstDataRowNumber = 9,
                LastDataRowNumber = 1987
            };

            // Both logs go to the current user's desktop, so deviations from a previous run would
            // otherwise remain and make the final File.Exists check fail.
            LOG_PATH = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), "ExcelTest.FDB II-EU (statisch).txt");
            LOG_PATH_SkippedPositions = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), "ExcelTest.FDB II-EU (statisch) (übersprungene Positionen).txt");
            // File.Delete does not throw when the file is missing, so a first run on a clean
            // desktop is fine.
            File.Delete(LOG_PATH);
            File.Delete(LOG_PATH_SkippedPositions);
        }

        /// <summary>
        /// The ClassInit(TestContext) Methode wird mit den Attributen [ClassInitialize()] ausgestattet.
        /// Mit diesen Attributen kann spezieller Code ausgeführt werden, welcher vor der Ausführung der ersten Testzelle ausgeführt wird.
        /// </summary>
        /// <param name="testContext"></param>
        [ClassInitialize()]
        public static void ClassInit(TestContext testContext)
        {
            // Sets the bound proof data flag to false before any calculation of this class runs;
            // ClassCleanup sets the same value again.
            ProgramProperties.UseOldBoundProofData = false;

            // Overwrites the static productName field of Windows Forms Application with "HDB" by
            // reflection; for a static field the instance argument given to SetValue is ignored.
            typeof(System.Windows.Forms.Application).GetField("productName", BindingFlags.Public | BindingFlags.NonPublic | BindingFlags.Static).SetValue(System.Windows.Forms.Application.ProductName, "HDB");
            typeof(System.Windows.Forms.Application).GetField("productVersion", BindingFlags.NonPublic | BindingFlags.Static | BindingFlags.Public);

            // Without a test context nothing is set up, including the two position dictionaries.
            if (null != testContext)
            {
                string BasePath = UnitTestProperties.Directory;

                // Both dictionaries are created fresh for this class run; if the workbook is
                // missing they stay empty.
                m_hdbPositionDictionary = new Dictionary<string, IBasePosition>();
                m_excPositionDictionary = new Dictionary<string, ExcelPosition>();

                // Sets the static position tag to "HDB_CALCULATION" before the positions are
                // generated and loaded.
                StructurePosition.PositionTag = "HDB_CALCULATION";

                string xlsFileName = Path.Combine(UnitTestProperties.Directory, "ExcelTests", XlsFileName);
                if (File.Exists(Path.Combine(BasePath, xlsFileName)))
                {
                    // The shared data root is cleared first so positions from an earlier run do
                    // not mix with those generated from this workbook.
                    ApplicationServices.getSingletonService<IDataElementService>().Root.Clear();

                    // Replaces the workbook extension with ".hdb", so
                    // "FDB_II_EU_EUR_Unit_Tests.xlsm" yields "FDB_II_EU_EUR_Unit_Tests.hdb" in the
                    // same folder.
                    string hdbFile = xlsFileName.Substring(0, xlsFileName.LastIndexOf('.')) + ".hdb";
                    // Fills the data element service's root from the workbook rows before it is
                    // saved.
                    ExcelDataRootGenerator.SaveAsHDB(ApplicationServices.getSingletonService<IDataElementService>(), xlsFileName);
                    ApplicationServices.getSingletonService<IDataElementService>().Root.Save(Path.Combine(UnitTestProperties.Directory, hdbFile));

                    // An empty name makes loadHDBPositions skip loading a file and read the
                    // in-memory root just filled by SaveAsHDB.
                    loadHDBPositions(String.Empty);
                    // Reads the expected values and the not-calculable position numbers from the
                    // same workbook.
                    loadExcPositions(xlsFileName);
                }

            }

        }

        /// <summary>
        /// The ClassInit() Methode wird mit dem Attribut [ClassCleanup()] ausgestattet um spezielle Codefragmente nach den Testzellen auszuführen.
        /// </summary>
        [ClassCleanup()]
        public static void ClassInit()
        {
            // Runs after all tests of the class; the name is an overload of ClassInit but the
            // attribute makes it the class cleanup.
            ProgramProperties.UseOldBoundProofData = false;

            // Releases the application services after the class has finished, so the next test
            // class starts without them.
            ApplicationServices.Destroy();
        }

        /// <summary>
        /// Runs before each test method; services are looked up again each time instead of being
        /// kept across tests.
        /// </summary>
        [TestInitialize()]
        public void MyTestInitialize()
        {
            // The view controller holds the model the calculation works on; Compare assigns each
            // position to it before starting.
            this.ViewController = ApplicationServices.GetInstance().GetService<ProFi.Contracts.IViewController>();
            this.CalculationService = ApplicationServices.GetInstance().GetService<ICalculationService>();
            this.Request = ApplicationServices.GetInstance().GetService(typeof(IRequestService)) as IRequestService;
            ViewController.Refresh();

            // The plus service is unlocked with the password and enabled so the features it guards
            // are available during the calculation.
            IPlusService plus = ApplicationServices.GetInstance().GetService(typeof(IPlusService)) as IPlusService;
            plus.WillUnlock(Password.GetPassword());
            plus.Enabled = true;

            // Force ErrorAsWarning to On
            FieldInfo field = plus.GetType().GetField("isErrorAsWarning", BindingFlags.NonPublic | BindingFlags.Instance);
            // The private isErrorAsWarning field is set by reflection only when the field exists
            // on the service's runtime type; otherwise the setting is left as it is.
            if (field != null)
                field.SetValue(plus, true);

            this.OptionsService = ApplicationServices.GetInstance().GetService<IOptionsService>();

        }

        #endregion

        /// <summary>
        /// Answers requests raised during a calculation without user interaction, using
        /// YesNoAnswers and OptionAnswer that the test method fills beforehand.
        /// </summary>
        protected void calculation_Requesting(object sender, RequestEventArgs e)
        {
            // Every request ID is recorded, whether or not an answer is found for it.
            RequestingID = e.Request.ID;
            // A yes/no request is answered only when its ID is in YesNoAnswers; unknown IDs keep
            // whatever answer the request already has.
            if (e.Request is IRequest<YesNoRequest>)
            {
                if (YesNoAnswers.ContainsKey(e.Request.ID))
                    (e.Request as IRequest<YesNoRequest>).Answer = YesNoAnswers[e.Request.ID];
            }
            else if (e.Request is IOptionsRequest)
            {
                // For an options request the first option whose ID equals OptionAnswer becomes the
                // answer; with OptionAnswer "Cancel" an option with ID "Cancel" is chosen, and if
                // none matches the request is left unanswered.
                var request = e.Request as IOptionsRequest;
                for (int i = 0; i <= request.Options.Count - 1; i++)
                {
                    if (request.Options[i].ID == OptionAnswer)
                    {
                        request.Answer = request.Options[i];
                        break;
                    }
                }
            }

        }

        /// <summary>
        /// Vergleicht die im HD gerechneten Ergebnissse mit denen aus der Excel-Tabelle
        /// </summary>
        [TestMethod()]
        [TestCategory("FDB II - Exceltests")]
        public void Compare_ETA_EU()
        {
            // Sets a static value of the case 9 lattice girder strategy to 40 for this run; it is
            // set back to 0 at the end of the method.
            Pririra.Calculation.ETA.LatticeGirderArrangementStrategyCase9.default_nom_cr = 40;


            // The error counter is reset so the summary reports only deviations from this run.
            errorCount = 0;
            // The handler must be attached before the first calculation starts, because requests
            // are raised while it runs.
            Request.Requesting += calculation_Requesting;

            // Answers are keyed by request ID; each listed request is answered Yes, and clearing
            // first keeps Add from throwing on a repeated run.
            YesNoAnswers.Clear();
            YesNoAnswers.Add("RohGreaterEqualMinRoh", YesNoRequest.Yes);
            YesNoAnswers.Add("VEdGreaterVRdmaxIncreaseRoh", YesNoRequest.Yes);
            YesNoAnswers.Add("ContinuousPerimeterIsNotPossible", YesNoRequest.Yes);
            YesNoAnswers.Add("ContinuousPerimeterIsPossible", YesNoRequest.Yes);
            YesNoAnswers.Add("BondProofLatticeGriderDistanceToSmallSwitchToFDBII", YesNoRequest.Yes);
            // Any options request is answered with the option whose ID is "Cancel".
            OptionAnswer = "Cancel";

            // Collects assertion failures that escape Compare so the test can still finish all
            // positions before failing.
            List<AssertFailedException> assertFailedExceptions = new List<AssertFailedException>();

            // Only Excel positions whose number lies in the inclusive range startBspNr to endBspNr
            // are calculated; with both set to 1727, only position 1727 is compared.
            startBspNr = 1727;
            endBspNr = 1727;

            // Position numbers in this list are skipped even when they fall inside the range.
            var calculationExceptionIDs = GetCalculationExceptionIDs();
            // The names are copied because both dictionaries are changed inside the loop; removing
            // entries while enumerating the dictionary keys directly would throw.
            IList<string> positionNames = new List<string>(m_excPositionDictionary.Keys);

            // Each pass handles the first remaining name and removes it in the finally block, so
            // the loop ends after exactly one pass per Excel position.
            while (positionNames.Count > 0)
            {
                // Counts every position visited, including those outside the range or on the skip
                // list.
                string positionName = positionNames[0];
                calculationCount++;
                try
                {
                    //  Now loop over the excel positions and compare to the HD calculation results.
                    ExcelPosition excelPosition = m_excPositionDictionary[positionNames[0]];
                    // A name that is present in the Excel data but not among the HDB positions
                    // throws a KeyNotFoundException, which is not caught here and ends the test
                    // after the finally block runs.
                    IBasePosition position = m_hdbPositionDictionary[positionName];
                    var exelPosNr = excelPosition.PositionNumber;

                    // All three conditions must hold: the number is at least startBspNr, at most
                    // endBspNr, and not in the skip list.
                    if (exelPosNr >= startBspNr & exelPosNr <= endBspNr & (!calculationExceptionIDs.Contains(exelPosNr)))
                    {
                        Compare(position, excelPosition);
                    }

                }
                catch (AssertFailedException ex)
                {
                    // A failure is recorded only when neither AsC nor u0 is within 1E-04 of -1; a
                    // value of -1 in either column suppresses it.
                    if (Math.Abs(m_excPositionDictionary[positionNames[0]].AsC + 1) > 1E-04
                        & Math.Abs(m_excPositionDictionary[positionNames[0]].u0 + 1) > 1E-04)
                    {
                        assertFailedExceptions.Add(ex);
                        Console.WriteLine(@"Assert failed on {0}:\t{1}", positionName, ex.Message);
                    }
                }
                finally
                {
                    // One position has been processed and the Object can be removed from the List
                    // now the loop removes the first position from all lists as long as there are list entries
                    if (m_hdbPositionDictionary.ContainsKey(positionName))
                        m_hdbPositionDictionary.Remove(positionName);

                    if (m_excPositionDictionary.ContainsKey(positionName))
                        m_excPositionDictionary.Remove(positionName);

                    // Removing the head advances the loop; it runs in finally so an exception from
                    // one position cannot cause an endless loop on the same name.
                    positionNames.RemoveAt(0);
                }
            }
            // The summary is written only when at least one deviation was logged, and it must come
            // before the asserts because a failing assert ends the method.
            if (File.Exists(LOG_PATH))
            {
                ListSkippedPositions();
            }

            // The Excel dictionary should be empty here because every one of its names was
            // processed; the HDB check fails for HDB positions that had no Excel counterpart.
            Assert.AreEqual(0, m_excPositionDictionary.Keys.Count, "remaining excel positions");
            Assert.AreEqual(0, m_hdbPositionDictionary.Keys.Count, "remaining hdb positions");
            // Deviations are logged rather than thrown, so the existence of the log file is what
            // fails the test.
            Assert.IsFalse(File.Exists(LOG_PATH), String.Format(@"Fehler in der Datei: ""{0}"" dokumentiert.", LOG_PATH));
            Assert.IsFalse(assertFailedExceptions.Count > 0, "Test failed");
            // Restores the static strategy value that was set to 40 at the start of the method.
            Pririra.Calculation.ETA.LatticeGirderArrangementStrategyCase9.default_nom_cr = 0;
        }

        /// <summary>
        /// Fills the HDB dictionary from the data root, loading the given file first when a name is
        /// supplied; ClassInit passes an empty string to use the root already in memory.
        /// </summary>
        protected static void loadHDBPositions(string fileName)
        {
            StructureData data = ApplicationServices.getSingletonService<IDataElementService>().Root;

            if (!String.IsNullOrEmpty(fileName))
            {
                data.Load(fileName);
            }

            // Collects positions from the whole component tree, not just the top level.
            IList<IBasePosition> positions = getPositions(data.RootComponent);

            m_hdbPositionDictionary.Clear();
            // Each position is cast to HDBPosition, and Add throws when two positions share a
            // name, since names are the key for pairing with the Excel rows.
            foreach (HDBPosition position in positions)
            {
                m_hdbPositionDictionary.Add(position.Name, position);
            }
        }

        /// <summary>
        /// Reads the workbook through ExcelPositionFactory using the same row range as the
        /// generator, so the two sides contain the same positions.
        /// </summary>
        protected static void loadExcPositions(string fileName)
        {
            ExcelPositionFactory generator = new ExcelPositionFactory()
            {
                FirstDataRowNumber = ExcelDataRootGenerator.FirstDataRowNumber,
                LastDataRowNumber = ExcelDataRootGenerator.LastDataRowNumber
            };

            IList<ExcelPosition> ExcelPositionList = generator.LoadFile(fileName);

            // Kept in a static field so GetCalculationExceptionIDs and ListSkippedPositions can
            // use it later in the run.
            NoCalculationNumbersFormExcel = generator.NoCalculationNumbers;

            m_excPositionDictionary.Clear();
            foreach (ExcelPosition position in ExcelPositionList)
            {
                // Add throws when two workbook rows yield the same position name.
                m_excPositionDictionary.Add(position.Name, position);
            }

        }

        /// <summary>
        /// Walks a component depth-first and returns positions in list order, descending into
        /// nested components; a null component yields an empty list.
        /// </summary>
        private static IList<IBasePosition> getPositions(StructureComponent component)
        {
            List<IBasePosition> list = new List<IBasePosition>();
            if (null != component)
            {
                foreach (object o in component.List)
                {
                    // Entries that are neither positions nor components are ignored.
                    if (o is IBasePosition)
                    {
                        list.Add(o as IBasePosition);
                    }
                    else if (o is StructureComponent)
                    {
                        list.AddRange(getPositions(o as StructureComponent));
                    }
                }
            }
            return list;
        }

        #region private Fields



        /// <summary>
        /// ID of the option chosen for options requests; empty until the test sets it.
        /// </summary>
        protected string OptionAnswer = string.Empty;
        /// <summary>
        /// Yes/no answers keyed by request ID, read by calculation_Requesting.
        /// </summary>
        protected Dictionary<string, YesNoRequest> YesNoAnswers = new Dictionary<string, YesNoRequest>();
        /// <summary>
        /// Lower and upper bounds, both inclusive, of the Excel position numbers that are
        /// calculated.
        /// </summary>
        protected int startBspNr;
        protected int endBspNr;

        /// <summary>
        /// Positionen in der Excel-Datei, die nicht berechnet werden können, weil die zugehörige Zeile den Eintrag "#WERT!" hat.
        /// Bei diesen Positionen wird die Berechnung in der Excel-Datei verhindert (s. Spalte Bewehrung "=WENNFEHLER(...; ""nicht berechenbar""); in der Excel-Datei.
        /// </summary>
        protected virtual List<int> GetCalculationExceptionIDs()
        {
            // The union with an empty list removes duplicates and the result is sorted ascending,
            // so reported numbers 12, 5, 12 become 5, 12; subclasses can override this to skip
            // other numbers.
            return new List<int>(Enumerable.Union(new List<int>(), NoCalculationNumbersFormExcel).OrderBy(n => n)).ToList();
        }


        /// <summary>
        /// Number of deviations written to LOG_PATH, reported in the summary.
        /// </summary>
        private int errorCount = 0;
        /// <summary>
        /// Number of positions visited by the loop, reported in the summary.
        /// </summary>
        private int calculationCount = 0;
        #endregion

        /// <summary>
        /// Calculates one HDB position and compares every supported, non-excluded public property
        /// of the resulting ETA calculation object with the same-named property of the Excel
        /// position.
        /// </summary>
        private void Compare(IBasePosition position, ExcelPosition excelPosition)
        {
            // The calculation works on the view controller's model, so the model must be set
            // before Start is called.
            this.ViewController.Model = (SellaVia.Common.IModel)position;
            this.CalculationService.Start();

            // The ETA calculation object is either the strategy itself or, for a strategy that
            // holds several calculations, its static calculation.
            Pririra.Calculation.ETA.CalculationEU fd = this.CalculationService.PririraCalculationStrategy as Pririra.Calculation.ETA.CalculationEU;

            if (fd == null)
                fd = (CalculationService.PririraCalculationStrategy as Pririra.Calculation.Contracts.IDesignCodeMultipleCalculation).StaticCalculation as Pririra.Calculation.ETA.CalculationEU;

            List<PropertyInfo> properties = new List<PropertyInfo>(fd.GetType().GetProperties());

            // Properties on this list are never compared, either because they have no matching
            // Excel value or because they are not meant to be checked against the workbook.
            List<string> itemExcludeList = new List<string>();
            itemExcludeList.Add("GirdersCount");
            itemExcludeList.Add("StrategyModel");
            itemExcludeList.Add("DesignCode");
            itemExcludeList.Add("GeoCase");
            itemExcludeList.Add("HasOpenings");
            itemExcludeList.Add("Openings");
            itemExcludeList.Add("PositionOfEdge");
            itemExcludeList.Add("LatticeGirderDirection");
            itemExcludeList.Add("JointParallelToFDB");
            itemExcludeList.Add("JointPerpendicularToFDB");
            itemExcludeList.Add("DistanceBesideColumn");
            itemExcludeList.Add("DistanceToFaceOfColumn");
            itemExcludeList.Add("IsVerificationOfShearAtTheInterface");
            itemExcludeList.Add("SlabType");
            itemExcludeList.Add("p");
            itemExcludeList.Add("Beta");
            itemExcludeList.Add("DIN4149");
            itemExcludeList.Add("latticeGirderArrangementStrategy");
            itemExcludeList.Add("aIsBladeColumn");
            itemExcludeList.Add("bIsBladeColumn");
            itemExcludeList.Add("IsBladeColumn");
            itemExcludeList.Add("a1");
            itemExcludeList.Add("b1");
            itemExcludeList.Add("fck");
            itemExcludeList.Add("fcd");
            itemExcludeList.Add("fyk");
            itemExcludeList.Add("fyk_FDBII");
            itemExcludeList.Add("max_roh");
            itemExcludeList.Add("ucrit");
            itemExcludeList.Add("vRdc_m_crit");
            itemExcludeList.Add("vRdc_m_a");
            itemExcludeList.Add("min_vRdc_m_crit");
            itemExcludeList.Add("min_vRdc_m_a");
            itemExcludeList.Add("VRdc_max");
            itemExcludeList.Add("CRdc_a");
            itemExcludeList.Add("PerimeterType");
            itemExcludeList.Add("InnerPerimeterType");
            itemExcludeList.Add("OuterPerimeterType");
            itemExcludeList.Add("eta");
            itemExcludeList.Add("AsReq");
            itemExcludeList.Add("AsReqUaDelta1cm");
            itemExcludeList.Add("CircularRingWidths");
            itemExcludeList.Add("Arrangement");
            itemExcludeList.Add("DirectionOfLoad");
            itemExcludeList.Add("UpperLoopOfDiagonals");
            itemExcludeList.Add("MaxLatticeGirderLength");
            itemExcludeList.Add("ls_prov");
            itemExcludeList.Add("ErrorID");
            itemExcludeList.Add("IsReinforcementRequired");
            itemExcludeList.Add("VEd_x_BetaFactor");
            itemExcludeList.Add("LoadIncreaseResults");
            itemExcludeList.Add("d_crit");
            itemExcludeList.Add("InnerPerimeter");
            itemExcludeList.Add("OuterPerimeter");
            itemExcludeList.Add("kappa");
            itemExcludeList.Add("VRdmax_u0_Formula");
            itemExcludeList.Add("BetaRed");
            itemExcludeList.Add("MaxRho");
            itemExcludeList.Add("Rho");
            itemExcludeList.Add("ACrit");
            itemExcludeList.Add("CRdc_VRdMax");
            itemExcludeList.Add("VRdcAddDeltaVEd");
            itemExcludeList.Add("ls_ACrit");
            itemExcludeList.Add("ucrit_ls_ACrit");
            itemExcludeList.Add("vRdc1_m2");
            itemExcludeList.Add("vmin_Factor");
            itemExcludeList.Add("vmin_m2");
            itemExcludeList.Add("Acrit_lsw");
            itemExcludeList.Add("VRdc_a");
            itemExcludeList.Add("VRdc_aAddDeltaVEd");
            itemExcludeList.Add("vRdc_a_m2");
            itemExcludeList.Add("vmin_a_m2");
            itemExcludeList.Add("LsAvailable");
            itemExcludeList.Add("LsReq");
            itemExcludeList.Add("UAvailable");
            itemExcludeList.Add("UReq");
            itemExcludeList.Add("VEdM");
            itemExcludeList.Add("VRdCtM");
            itemExcludeList.Add("BoundProofIsSuccess");
            itemExcludeList.Add("Product");
            itemExcludeList.Add("Status");
            itemExcludeList.Add("IsDataWritingBack");
            itemExcludeList.Add("IsRepeated");
            itemExcludeList.Add("RhoProvider");
            itemExcludeList.Add("IsOk");
            itemExcludeList.Add("ErrorCode");
            itemExcludeList.Add("IsEdgeDown");
            itemExcludeList.Add("IsEdgeLeft");
            itemExcludeList.Add("IsEdgeRight");
            itemExcludeList.Add("IsEdgeUp");
            itemExcludeList.Add("ReqRohBondProof15d");
            itemExcludeList.Add("minRohDIN4149");
            itemExcludeList.Add("vorhRohDIN4149");
            itemExcludeList.Add("VRdcMaxPreFactor");
            itemExcludeList.Add("IsManualInputMaxGirdBesidesCount");
            itemExcludeList.Add("IsManualInputMaxGirdFrontCount");
            itemExcludeList.Add("MaxGirdBesidesCount");
            itemExcludeList.Add("MaxGirdFrontCount");
            itemExcludeList.Add("BoundProofLatticeGirderAgainstShearSummary");
            itemExcludeList.Add("ArrangeFdbIIConstructively");
            itemExcludeList.Add("MinLatticeGirderLength");
            itemExcludeList.Add("JointWidth");
            itemExcludeList.Add("l_bar_x");
            itemExcludeList.Add("l_bar_y");
            itemExcludeList.Add("l_bar_x_Formula");
            itemExcludeList.Add("l_bar_y_Formula");
            itemExcludeList.Add("l_bar_x_Slablength");
            itemExcludeList.Add("l_bar_y_Slablength");
            itemExcludeList.Add("l_bar_x_Slablength_Formula");
            itemExcludeList.Add("l_bar_y_Slablength_Formula");
            itemExcludeList.Add("ElementStaggering");
            itemExcludeList.Add("DiameterTransverseReinforcement");
            itemExcludeList.Add("DiameterLongitudinalReinforcement");
            itemExcludeList.Add("IsFatigueDesign");
            itemExcludeList.Add("Min_VEd_fat");
            itemExcludeList.Add("Max_VEd_fat");
            itemExcludeList.Add("NumberOfLoadCycles");
            itemExcludeList.Add("Is_As_necessary_fat");
            itemExcludeList.Add("k_Fat_VRdc");
            itemExcludeList.Add("beta_x_max_Ved_Div_VRdc");
            itemExcludeList.Add("k_Add_045_x_beta_x_minVed_Div_VRdc");
            itemExcludeList.Add("k_Fat_VRdmax");
            itemExcludeList.Add("beta_x_max_Ved_Div_VRdmax");
            itemExcludeList.Add("k_Add_045_x_beta_x_minVed_Div_VRdmax");
            itemExcludeList.Add("k_Fat_VRdc_out");
            itemExcludeList.Add("betaRed_x_max_Ved_Div_VRdc_out");
            itemExcludeList.Add("k_Add_045_x_betaRed_x_minVed_Div_VRdc_out");
            itemExcludeList.Add("Is_VRdmaxFatGreaterAllowed");
            itemExcludeList.Add("Gamma_fat");
            itemExcludeList.Add("Delta_Sk");
            itemExcludeList.Add("DeltaSigmaRsk");
            itemExcludeList.Add("As_req_fat");
            itemExcludeList.Add("LatticeGirderHeightsFreely");
            itemExcludeList.Add("VRdc_out_fat");
            itemExcludeList.Add("IsSimultaneouslyStaticAndFatigueLoading");
            itemExcludeList.Add("IsSkipBoundproofErrors");
            itemExcludeList.Add("lout");
            itemExcludeList.Add("lcrit");
            itemExcludeList.Add("BetaRedEQBeta");
            itemExcludeList.Add("ParallelAligned");


            // Depending on the position's unit case, more dimensions are excluded: b for cases 5
            // to 7, u0, a and b for case 8, u0 and b for case 9.
            switch (position.Common.UnitCase)
            {
                case 5:
                case 6:
                case 7:
                    {
                        itemExcludeList.Add("b");
                        break;
                    }
                case 8:
                    {
                        itemExcludeList.Add("u0");
                        itemExcludeList.Add("a");
                        itemExcludeList.Add("b");
                        break;
                    }
                case 9:
                    {
                        itemExcludeList.Add("u0");
                        itemExcludeList.Add("b");
                        break;
                    }
            }

            // When the calculation has an Is_As_necessary property, both the calculated and the
            // expected flag are read; if it is absent both stay true and nothing extra is
            // excluded.
            PropertyInfo property = properties.Where(pet => pet.Name == "Is_As_necessary").FirstOrDefault();
            bool as_necessary_is = true;
            bool as_necessary_should = true;
            if (property != null)
            {
                as_necessary_is = (bool)property.GetValue(fd, null);
                as_necessary_should = (bool)(excelPosition.GetType().GetProperty(property.Name).GetValue(excelPosition, null));
            }

            // An expected AsC within 1E-04 of -1 excludes AsC and the l_bar values from the
            // comparison.
            if (Math.Abs(excelPosition.AsC + 1) < 1E-04)
            {
                itemExcludeList.Add("AsC");
                itemExcludeList.Add("l_bar_x");
                itemExcludeList.Add("l_bar_y");

            }

            // The required reinforcement values are compared only when at least one side says
            // reinforcement is necessary.
            if (!as_necessary_is && !as_necessary_should)
            {
                itemExcludeList.Add("As_Req");
                itemExcludeList.Add("ua_req");
                itemExcludeList.Add("ls_req");
                itemExcludeList.Add("BetaRed_req");
            }



            // Without verification of shear, the bond proof list and its length are not compared.
            if (!(position as HDBPosition).Pririra.VerificationOfShear)
            {
                itemExcludeList.Add("BoundProofList");
                itemExcludeList.Add("l_sw_BondProof");
            }

            // Keeps only properties of bool, double, int, string, List<double> or
            // IList<IBondProofValues>; after a removal i is stepped back so the property that
            // shifted into slot i is checked next.
            for (int i = 0; i <= properties.Count - 1; i++)
            {
                if (i == properties.Count)
                    break;
                PropertyInfo prop1 = properties[i];
                if (prop1.PropertyType != typeof(bool) &
                    prop1.PropertyType != typeof(double) &
                    prop1.PropertyType != typeof(int) &
                    prop1.PropertyType != typeof(string) &
                     prop1.PropertyType != typeof(List<double>) &
                    prop1.PropertyType != typeof(IList<IBondProofValues>))
                {
                    properties.RemoveAt(i--);
                }
            }

            // Each remaining property is compared on its own, with the position name as the prefix
            // for messages.
            foreach (PropertyInfo property1 in properties)
            {
                if (!itemExcludeList.Contains(property1.Name))
                {
                    Compare(fd, excelPosition, property1, string.Format("{0}", excelPosition.Name));
                }
            }
        }

        /// <summary>
        /// Compares one property of the calculation object with the same-named property of the
        /// Excel position; any failure is caught here and appended to the log instead of being
        /// thrown.
        /// </summary>
        void Compare(object hdb, ExcelPosition exc, PropertyInfo property, string fqpn)
        {
            // The Excel property is looked up by name; if it is missing, the next assert fails and
            // the message shows the calculated value.
            PropertyInfo property1 = exc.GetType().GetProperty(property.Name);
            try
            {
                Assert.IsNotNull(property1, string.Format("{0} not found on ExcelPosition. HDB-Value: {1}", property.Name, property.GetValue(hdb, null)));
                // Doubles are compared within the tolerance that the Excel position returns for
                // this property and expected value.
                if (property.PropertyType == typeof(double))
                {
                    double hdbValue = (double)property.GetValue(hdb, null);
                    double excelValue = (double)property1.GetValue(exc, null);
                    double delta = exc.getDelta(property.Name, excelValue);

                    Assert.AreEqual(excelValue, hdbValue, delta, string.Format("{0}.{1}", fqpn, property.Name));
                }
                else if (property.PropertyType == typeof(List<double>))
                {
                    List<double> hdbValue = (List<double>)property.GetValue(hdb, null);
                    List<double> excelValue = (List<double>)property1.GetValue(exc, null);

                    // Lists are compared element by element up to the shorter length, so a
                    // calculated list of 5 values against 3 expected ones checks only the first 3.
                    for (int i = 0; i < Math.Min(hdbValue.Count, excelValue.Count); i++)
                    {
                        double delta = exc.getDelta(property.Name, excelValue[i]);
                        Assert.AreEqual(excelValue[i], hdbValue[i], delta, string.Format("{0}.{1}({2})", fqpn, property.Name, exc.IndexName(property.Name, i)));
                    }
                }
                else if (property.Name == "BoundProofList")
                {
                    IList<IBondProofValues> hdbBoundProofValues = (IList<IBondProofValues>)property.GetValue(hdb, null);
                    IList<IBondProofValues> excelBoundProofValues = (IList<IBondProofValues>)property1.GetValue(exc, null);

                    CompareBoundProofList(exc, hdbBoundProofValues, excelBoundProofValues, fqpn, property.Name);


                }
                else
                {
                    // Remaining types such as bool, int and string are compared with object
                    // equality.
                    Assert.AreEqual(property1.GetValue(exc, null), property.GetValue(hdb, null), string.Format("{0}.{1}", fqpn, property.Name));
                }
            }
            catch (Exception ex)
            {
                // The calculation object is resolved again the same way as in Compare, so its
                // status can decide whether the failure is logged.
                Pririra.Calculation.ETA.CalculationEU fd = this.CalculationService.PririraCalculationStrategy as Pririra.Calculation.ETA.CalculationEU;
                if (fd == null)
                    fd = (CalculationService.PririraCalculationStrategy as Pririra.Calculation.Contracts.IDesignCodeMultipleCalculation).StaticCalculation as Pririra.Calculation.ETA.CalculationEU;

                // A deviation is logged only when the calculation status is OK and u0 is not
                // within 1E-04 of -1; otherwise it is dropped without affecting the test.
                if (fd.Status.OK & Math.Abs(exc.u0 + 1) > 1E-04)
                {
                    // The log is opened in append mode for each entry, so all deviations of the
                    // run collect in one file.
                    using (TextWriter writer = File.AppendText(LOG_PATH))
                    {
                        writer.WriteLine(MessageText(ex.Message));
                        errorCount += 1;
                    }
                }
            }
        }

        /// <summary>
        /// Compares up to eight rings of the bond proof list, each value in its own try block so
        /// one mismatch does not stop the remaining checks of that ring.
        /// </summary>
        void CompareBoundProofList(ExcelPosition exc, IList<IBondProofValues> hdb, IList<IBondProofValues> excel, string fqpn, string propertyName)
        {
            // Logs an exception under the same status and u0 condition as the single-property
            // comparison.
            Action<Exception> writeToLog = e =>
            {
                Pririra.Calculation.ETA.CalculationEU fd = this.CalculationService.PririraCalculationStrategy as Pririra.Calculation.ETA.CalculationEU;
                if (fd == null)
                    fd = (CalculationService.PririraCalculationStrategy as Pririra.Calculation.Contracts.IDesignCodeMultipleCalculation).StaticCalculation as Pririra.Calculation.ETA.CalculationEU;

                if (fd.Status.OK & Math.Abs(exc.u0 + 1) > 1E-04)
                {
                    using (TextWriter writer = File.AppendText(LOG_PATH))
                    {
                        writer.WriteLine(MessageText(e.Message));
                        errorCount += 1;
                    }
                }
            };

            // The ring count is taken from the calculated list; if the Excel list is shorter, the
            // index error is caught and logged like a mismatch.
            for (int i = 0; i < Math.Min(hdb.Count, 8); i++)
            {
                try
                {
                    // Every value is converted to fixed units (mm, MPa or mm²) before comparison
                    // with an absolute tolerance of 0.01; ring numbers in messages start at 1.
                    Assert.AreEqual(excel[i].z.get_Value(Linear.mm), hdb[i].z.get_Value(Linear.mm), 1e-2, string.Format("{0}.{1}[{2}. Ring].z", fqpn, propertyName, i + 1));
                }
                catch (Exception ex)
                {
                    writeToLog.Invoke(ex);
                }

                try
                {
                    Assert.AreEqual(excel[i].vRd_c.get_Value(Distributedload.MPa), hdb[i].vRd_c.get_Value(Distributedload.MPa), 1e-2, string.Format("{0}.{1}[{2}. Ring].vRd,c", fqpn, propertyName, i + 1));
                }
                catch (Exception ex)
                {
                    writeToLog.Invoke(ex);
                }

                try
                {
                    Assert.AreEqual(excel[i].vRd_sy_MT.get_Value(Distributedload.MPa), hdb[i].vRd_sy_MT.get_Value(Distributedload.MPa), 1e-2, string.Format("{0}.{1}[{2}. Ring].v_Rd,sy,MT", fqpn, propertyName, i + 1));
                }
                catch (Exception ex)
                {
                    writeToLog.Invoke(ex);
                }

                try
                {
                    Assert.AreEqual(excel[i].lu.get_Value(Linear.mm), hdb[i].lu.get_Value(Linear.mm), 1e-2, string.Format("{0}.{1}[{2}. Ring].lu", fqpn, propertyName, i + 1));
                }
                catch (Exception ex)
                {
                    writeToLog.Invoke(ex);
                }

                try
                {
                    Assert.AreEqual(excel[i].u.get_Value(Linear.mm), hdb[i].u.get_Value(Linear.mm), 1e-2, string.Format("{0}.{1}[{2}. Ring].u", fqpn, propertyName, i + 1));
                }
                catch (Exception ex)
                {
                    writeToLog.Invoke(ex);
                }

                // Flächen
                try
                {
                    Assert.AreEqual(excel[i].Au.get_Value(Surface.mm2), hdb[i].Au.get_Value(Surface.mm2), 1e-2, string.Format("{0}.{1}[{2}. Ring].Au", fqpn, propertyName, i + 1));
                }
                catch (Exception ex)
                {
                    writeToLog.Invoke(ex);
                }

                try
                {
                    Assert.AreEqual(excel[i].ved.get_Value(Distributedload.MPa), hdb[i].ved.get_Value(Distributedload.MPa), 1e-2, string.Format("{0}.{1}[{2}. Ring].v_Ed", fqpn, propertyName, i + 1));
                }
                catch (Exception ex)
                {
                    writeToLog.Invoke(ex);
                }

                try
                {
                    // The Excel ratio is compared with the ratio of the calculated v_Ed and
                    // v_Rd,max, for example 0.9 MPa / 1.2 MPa = 0.75.
                    Assert.AreEqual((excel[i] as ExcelBondProofValues).VB_v_Ed_DiV_v_Rdmax, hdb[i].ved.get_Value(Distributedload.MPa) / hdb[i].vrd_max.get_Value(Distributedload.MPa), 1e-2, string.Format("{0}.{1}[{2}. Ring].v_Ed/v_Rd,max", fqpn, propertyName, i + 1));
                }
                catch (Exception ex)
                {
                    writeToLog.Invoke(ex);
                }


                try
                {
                    Assert.AreEqual(excel[i].vRd_sy_HDB.get_Value(Distributedload.MPa), hdb[i].vRd_sy_HDB.get_Value(Distributedload.MPa), 1e-2, string.Format("{0}.{1}[{2}. Ring].v_Rd,sy,FDBII", fqpn, propertyName, i + 1));
                }
                catch (Exception ex)
                {
                    writeToLog.Invoke(ex);
                }

                try
                {
                    Assert.AreEqual(excel[i].req_vRd_sy_ZT.get_Value(Distributedload.MPa), hdb[i].req_vRd_sy_ZT.get_Value(Distributedload.MPa), 1e-2, string.Format("{0}.{1}[{2}. Ring].v_Rd,sy,ZT", fqpn, propertyName, i + 1));
                }
                catch (Exception ex)
                {
                    writeToLog.Invoke(ex);
                }

                try
                {
                    Assert.AreEqual(excel[i].req_Distance_ZT.get_Value(Linear.mm), hdb[i].req_Distance_ZT.get_Value(Linear.mm), 1e-2, string.Format("{0}.{1}[{2}. Ring].s_GT", fqpn, propertyName, i + 1));
                }
                catch (Exception ex)
                {
                    writeToLog.Invoke(ex);
                }
            }
        }

        /// <summary>
        /// Prints each EColumnIndex value with its number right-aligned in three characters,
        /// followed by its name.
        /// </summary>
        void ListEColumnIndex()
        {
            // The cast to int[] works only if the enum's underlying type is int.
            foreach (int part in (int[])Enum.GetValues(typeof(EColumnIndex)))
            {
                Console.WriteLine("{0,3}  {1}", part, (EColumnIndex)part);
            }
        }

        /// <summary>
        /// Appends a summary of the run to the skipped-positions file: how many positions were
        /// visited, the number range, the deviation count, and the skipped numbers.
        /// </summary>
        private void ListSkippedPositions()
        {
            using (TextWriter writer = File.AppendText(LOG_PATH_SkippedPositions))
            {
                writer.WriteLine($"{calculationCount} Berechnungen von Position {startBspNr} bis Position {endBspNr}. Dabei sind {errorCount} Abweichungen aufgetreten.");
                // The reference to the deviation log is written only when that file exists.
                if (File.Exists(LOG_PATH))
                {
                    writer.WriteLine($@"Die Abweichungen sind in der Datei ""{new FileInfo(LOG_PATH).Name}"" protokolliert.");
                }
                writer.WriteLine();

                // This count is the raw number reported by the Excel factory, while the list below
                // comes from GetCalculationExceptionIDs and may differ in a subclass or after
                // duplicates are removed.
                writer.WriteLine($"Es wurden {NoCalculationNumbersFormExcel.Count} Positionen übersprungen, weil die Spalte \"Bewehrung\" den Eintrag \"#WERT!\" enthält.");

                List<int> exceptionsIds = GetCalculationExceptionIDs();
                if (exceptionsIds.Count > 0)
                {
                    writer.WriteLine();
                    writer.WriteLine("Folgende Positionen wurden übersprungen:");

                    // Each skipped position number goes on its own line, in ascending order.
                    exceptionsIds.ForEach(n => writer.WriteLine(n));
                }
            }
        }
    }
}
