/*
 * Runs a data-driven comparison test that checks a calculation against expected values from an
 * Excel workbook. Class setup turns the workbook into a structure model, saves it as an .hdb file,
 * and indexes the model's positions by name in one dictionary. It then loads the workbook's
 * expected values into a second dictionary under the same names. The test walks every Excel key,
 * loads the matching model position into the view controller, starts the calculation, and compares
 * each simple public property of the calculation object with the ExcelPosition property of the
 * same name, within a tolerance. Deviations are appended to a desktop log file rather than failing
 * at once, and the test fails at the end if that file exists or any position was left unmatched.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Diagnostics.CodeAnalysis;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using ExcelDataReader;
using Pririra.Calculation.Contracts;
using Pririra.Calculation.ETA;
using Pririra.Contracts;
using SellaVia.Common;
using SellaVia.Data;
using ProFi.Contracts;
using ProFi.Project;

using global::System.Globalization;
using global::System.Collections.Generic;
using global::System.IO;

using global::Microsoft.VisualStudio.TestTools.UnitTesting;
using SellaVia.Measurement;
using ExcelDataReader;
using System.Reflection.Emit;

namespace Pririra.ExcelUnitTests.ETA_A
{
    /// <summary>
    ///Dies ist eine Testklasse für "ExcelTest" und ist dazu bestimmt,
    ///alle "ExcelTest"-Komponententests zu enthalten.
    ///</summary>
    [TestClass]
    public class ExcelTest : ExcelTestBase
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="ExcelTest"/> class.
        /// </summary>
        public ExcelTest()
        {
        }

        /// <summary>
        ///Ruft den Testkontext mit Informationen über
        ///den aktuellen Testlauf sowie deren Funktionalität auf oder legt diese fest.
        ///</summary>
        public TestContext TestContext
        {
            get
            {
                // Backing field for the context that the test framework assigns before tests run.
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
        public ProFi.Contracts.IViewController ViewController { get; set; }

        /// <summary>
        /// Gets or sets the calculation service.
        /// </summary>
        public ICalculationService CalculationService { get; set; }

        /// <summary>
        /// Gets or sets the request.
        /// </summary>
        public IRequestService Request { get; set; }

        /// <summary>
        /// Gets or sets the options service.
        /// </summary>
        public IOptionsService OptionsService { get; set; }

        #region private

        /// <summary>
        /// Set through the TestContext property; nothing else in the class reads or writes it.
        /// </summary>
        private TestContext m_testContextInstance;

        /// <summary>
        /// Option ID that calculation_Requesting looks for in option requests; the test sets it to
        /// "Cancel" before the comparison loop.
        /// </summary>
        protected string OptionAnswer = String.Empty;

        /// <summary>
        /// Maps a request ID to the yes/no answer calculation_Requesting gives; IDs that are not in
        /// the map leave the request unanswered.
        /// </summary>
        protected Dictionary<string, YesNoRequest> YesNoAnswers = new Dictionary<string, YesNoRequest>();

        /// <summary>
        /// Model positions keyed by position name, filled in ClassInit and emptied entry by entry
        /// as the test compares them.
        /// </summary>
        protected static Dictionary<string, IBasePosition> m_hdbPositionDictionary;

        /// <summary>
        /// Expected Excel rows keyed by the same names as the model positions; its keys drive the
        /// comparison loop.
        /// </summary>
        protected static Dictionary<string, ExcelPosition> m_excPositionDictionary;

        /// <summary>
        /// Deviation log; whether it exists after the loop decides whether the test fails.
        /// </summary>
        protected static string LOG_PATH;

        /// <summary>
        /// Summary log written by ListSkippedPositions, holding the counts and the list of excluded
        /// position numbers.
        /// </summary>
        protected static string LOG_PATH_SkippedPositions;

        /// <summary>
        /// Holds the ID of the most recent request seen by calculation_Requesting.
        /// </summary>
        private string RequestingID;
        /// <summary>
        /// Row numbers that the Excel factory marked as not to be calculated;
        /// GetCalculationExceptionIDs turns them into the exclusion list.
        /// </summary>
        private static List<int> NoCalculationNumbersFormExcel;

        /// <summary>
        /// Xls file name
        /// </summary>
        public static string XlsFileName{ get; set; }

        /// <summary>
        /// Gets or sets the excel data root generator.
        /// </summary>
        public static ExcelDataRootGenerator ExcelDataRootGenerator { get; set; }

        /// <summary>
        /// Initializes the <see cref="ExcelTest"/> class.
        /// </summary>
        static ExcelTest()
        {
            // Workbook file name; ClassInit looks for it in the ExcelTests subfolder of the unit
            // test directory.
            XlsFileName = "FDB_II_EU_AUS_Unit_Tests.xlsm";
            ExcelDataRootGenerator = new ExcelDataRootGenerator();
            // The design code passed to the generator that builds the structure model from the
            // workbook.
            ExcelDataRootGenerator.DesignCode = "ETAA";
            // Rows 9 to 1987 inclusive; loadExcPositions copies both bounds into the Excel
            // factory, so the model and the expected values are read from the same rows.
            ExcelDataRootGenerator.FirstDataRowNumber = 9;
            ExcelDataRootGenerator.LastDataRowNumber = 1987;
            // Both logs go to the current user's desktop folder.
            LOG_PATH = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), "ExcelTest.FDB II-A (statisch).txt");
            LOG_PATH_SkippedPositions = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), "ExcelTest.FDB II-A (statisch) (übersprungene Positionen).txt");
            // Deleting the logs once, at type initialisation, means any LOG_PATH file found later
            // holds only this run's deviations. File.Delete does not throw when the file is
            // absent.
            System.IO.File.Delete(LOG_PATH);
            System.IO.File.Delete(LOG_PATH_SkippedPositions);
        }
        #endregion

        #region Zusätzliche Testattribute

        //Sie können beim Schreiben der Tests folgende zusätzliche Attribute verwenden:
        ////Verwenden Sie ClassInitialize, um vor Ausführung des ersten Tests in dieser Klasse Code auszuführen.
        /// <summary>
        /// Classes the initialize of ExcelTest.
        /// </summary>
        /// <param name="testContext">The test context.</param>
        [ClassInitialize]
        public static void ClassInit(TestContext testContext)
        {
            // The same flag is set to false again in the class cleanup.
            ProgramProperties.UseOldBoundProofData = false;

            //// The following line enables the unit tests on the build machines.
            //// Application fails due to a problem with the regional settings on the build machines.
            //// You must not change the value below, because it is the official program name.
            typeof(Application).GetField("productName", BindingFlags.Static | BindingFlags.Public | BindingFlags.NonPublic).SetValue(Application.ProductName, "HDB");

            // With a null context nothing is loaded and both dictionaries stay null, so the test
            // would throw NullReferenceException when it reads m_excPositionDictionary.
            if (testContext != null)
            {
                // Positionsobjekt aller xml-Dateien (HDB-Berechnung) laden
                string filePath = UnitTestProperties.Directory;
                // The resulting path already starts with the unit test directory.
                string fileNameRelative = Path.Combine(UnitTestProperties.Directory, "ExcelTests", XlsFileName);
                // The dictionaries are created before the file check, so a missing workbook leaves
                // them empty. Last() in the test then throws InvalidOperationException.
                m_hdbPositionDictionary = new Dictionary<string, IBasePosition>();
                m_excPositionDictionary = new Dictionary<string, ExcelPosition>();

                //HDB_CALCULATION
                StructurePosition.PositionTag = "HDB_CALCULATION";

                //read tests case
                if (File.Exists(Path.Combine(filePath, fileNameRelative)))
                {
                    // The singleton root is cleared so that the generated positions are not mixed
                    // with content already in it.
                    ApplicationServices.getSingletonService<IDataElementService>().Root.Clear();
                    // Cuts at the last dot and appends ".hdb". For example,
                    // ".../ExcelTests/FDB_II_EU_AUS_Unit_Tests.xlsm" becomes
                    // ".../ExcelTests/FDB_II_EU_AUS_Unit_Tests.hdb".
                    string hdbFileName = @fileNameRelative.Substring(0, fileNameRelative.LastIndexOf('.')) + @".hdb";
                    // Fills the singleton root with one position per workbook row, using the
                    // generator's design code and row range.
                    ExcelDataRootGenerator.SaveAsHDB(ApplicationServices.getSingletonService<IDataElementService>(), fileNameRelative);
                    // hdbFileName already contains the directory; if that path is rooted,
                    // Path.Combine returns it unchanged.
                    ApplicationServices.getSingletonService<IDataElementService>().Root.Save(Path.Combine(UnitTestProperties.Directory, hdbFileName));
                    // An empty name skips loading from disk, so the positions are read from the
                    // in-memory root that SaveAsHDB has just filled.
                    loadHDBPositions(string.Empty);
                    // Expected values are loaded after the model, and both dictionaries must end
                    // up with matching keys for the final assertions to pass.
                    loadExcPositions(fileNameRelative);
                }
            }
        }

        /// <summary>
        /// Classes the cleanup of ExcelTest.
        /// </summary>
        [ClassCleanup]
        public static void ClassInit()
        {
            // This is the class cleanup, an overload of ClassInit with no parameters; it resets
            // the flag that setup also set.
            ProgramProperties.UseOldBoundProofData = false;

            // Tears down the services that every test fetched through ApplicationServices.
            ApplicationServices.Destroy();
        }
        #endregion



        /// <summary>
        /// Runs before each test method, so every test starts with freshly fetched services and an
        /// enabled plus service.
        /// </summary>
        [TestInitialize]
        public void MyTestInitialize()
        {
            // The view controller receives each position as its model in Compare.
            this.ViewController = ApplicationServices.GetInstance().GetService<ProFi.Contracts.IViewController>();
            // The calculation service is started per position, and its strategy object is the
            // source of the values compared.
            this.CalculationService = ApplicationServices.GetInstance().GetService<ICalculationService>();
            // The request service raises the Requesting event that the test subscribes to.
            this.Request = (IRequestService)ApplicationServices.GetInstance().GetService(typeof(IRequestService));

            this.ViewController.Refresh();

            IPlusService plusService = (IPlusService)ApplicationServices.GetInstance().GetService(typeof(IPlusService));
            // The password unlock is done before the service is enabled.
            plusService.WillUnlock(Password.GetPassword());
            plusService.Enabled = true;

            // GetField with NonPublic and Instance searches the runtime type. A private field
            // declared only on a base class is not found, and this step is then skipped.
            FieldInfo fieldInfo = plusService.GetType().GetField("isErrorAsWarning", BindingFlags.NonPublic | BindingFlags.Instance);

            if (fieldInfo != null)
            {
                // Sets the private flag named isErrorAsWarning to true on this service instance.
                fieldInfo.SetValue(plusService, true);
            }

            this.OptionsService = ApplicationServices.GetInstance().GetService<IOptionsService>();
        }

        /// <summary>
        /// Calculation_s the requesting.
        /// </summary>
        /// <param name="sender">The sender.</param>
        /// <param name="e">The <see cref="ProFi.Contracts.RequestEventArgs"/> instance containing the event data.</param>
        protected void calculation_Requesting(object sender, RequestEventArgs e)
        {
            // Records the ID of every request, whatever its kind.
            RequestingID = e.Request.ID;
            // Yes/no requests are answered only when their ID is a key in YesNoAnswers.
            if (e.Request is IRequest<YesNoRequest>)
            {
                if (YesNoAnswers.ContainsKey(e.Request.ID)) ((IRequest<YesNoRequest>)e.Request).Answer = YesNoAnswers[e.Request.ID];
            }
            else
            {
                // Option requests get the first option whose ID equals OptionAnswer. If none
                // matches, Answer is left as it was; request kinds that are neither yes/no nor
                // option are ignored.
                if (e.Request is IOptionsRequest)
                {
                    IOptionsRequest request = ((IOptionsRequest)e.Request);
                    for (int i = 0; i <= request.Options.Count - 1; i++)
                    {
                        if(request.Options[i].ID == OptionAnswer)
                        {
                            request.Answer = request.Options[i];
                            break;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Inclusive bounds on Excel position numbers; they are used for filtering and are also
        /// written in the summary log.
        /// </summary>
        protected int startBspNr;
        protected int endBspNr;
        /// <summary>
        /// Counts deviations written to LOG_PATH by the two compare methods.
        /// </summary>
        private int errorCount;
        /// <summary>
        /// Counts every Excel key the loop visits, including skipped ones; unlike errorCount, it is
        /// not reset at the start of the test.
        /// </summary>
        private int calculationCount;

        /// <summary>
        /// Compare the begining at start bsp. and end bsp.
        /// </summary>
        [TestMethod]
        [TestCategory("FDB II - Exceltests")]
        public void Compare_ETA_A()
        {
            // Resetting here means the summary reports only this run's deviations.
            errorCount = 0;

            // The subscription must be in place before any Compare starts a calculation, so that
            // requests raised during the calculation are answered from the fields set below.
            this.Request.Requesting += new IRequesting.RequestingEventHandler(calculation_Requesting);

            // Cleared before adding, since Dictionary.Add throws on a key that is already present.
            YesNoAnswers.Clear();
            YesNoAnswers.Add("RohGreaterEqualMinRoh", YesNoRequest.Yes);
            YesNoAnswers.Add("VEdGreaterVRdmaxIncreaseRoh", YesNoRequest.Yes);
            YesNoAnswers.Add("ContinuousPerimeterIsNotPossible", YesNoRequest.Yes);
            YesNoAnswers.Add("ContinuousPerimeterIsPossible", YesNoRequest.Yes);
            YesNoAnswers.Add("BondProofLatticeGriderDistanceToSmallSwitchToFDBII", YesNoRequest.Yes);

            // Any option request is answered with the option whose ID is "Cancel", if one is
            // offered.
            OptionAnswer = "Cancel";

            var assertFailedExceptions = new List<AssertFailedException>();

            startBspNr = 1;
            // Takes the PositionNumber of the last entry the dictionary enumerates, so the default
            // range is 1 up to that number.
            endBspNr = m_excPositionDictionary.Last().Value.PositionNumber;
            //Bsp out of calculation

            var NoCalculationsExceptionIDs = GetCalculationExceptionIDs();

            // The keys are copied because both dictionaries are modified inside the loop. The loop
            // always processes keys[0] and removes it in finally, so it ends after every key has
            // been visited once.
            IList<string> keys = new List<string>(m_excPositionDictionary.Keys);
            while (keys.Count > 0)
            {
                string fqpn = keys[0];

                calculationCount++;

                try
                {
                    ExcelPosition excelPosition = m_excPositionDictionary[keys[0]];
                    // An Excel name with no model position throws KeyNotFoundException, which is
                    // not caught here and ends the test; the finally block still runs.
                    IBasePosition hdbPosition = m_hdbPositionDictionary[fqpn];
                    int bspNr = excelPosition.PositionNumber;
                    // The range is inclusive and excluded numbers are skipped. For example, with
                    // start 1, end 50 and exclusions [7], position 7 is skipped and positions 1 to
                    // 6 and 8 to 50 are compared.
                    if ( bspNr >= startBspNr && bspNr <= endBspNr &&
                        !NoCalculationsExceptionIDs.Contains(bspNr))
                    {
                        Compare(hdbPosition, excelPosition);
                    }
                }
                catch (AssertFailedException e)
                {
                    double AsC = m_excPositionDictionary[keys[0]].AsC;
                    double u0 = m_excPositionDictionary[keys[0]].u0;
                    // A failure is recorded only when neither AsC nor u0 equals -1 within 0.0001;
                    // otherwise it is dropped.
                    if(Math.Abs(AsC + 1) > 0.0001 && Math.Abs(u0 + 1) > 0.0001)
                    {
                        assertFailedExceptions.Add(e);
                        Console.WriteLine("Assert failed on {0}:\\t{1}", fqpn, e.Message);
                    }
                }
                finally
                {
                    // Entries are removed whether the position was compared, skipped or failed.
                    // Any model position whose name never appears among the Excel keys stays
                    // behind and fails the "remaining hdb positions" assertion.
                    if (m_hdbPositionDictionary.ContainsKey(fqpn))
                        m_hdbPositionDictionary.Remove(fqpn);
                    if (m_excPositionDictionary.ContainsKey(fqpn))
                        m_excPositionDictionary.Remove(fqpn);
                    keys.RemoveAt(0);
                }

            }

            // The deviation log exists only if a compare method wrote at least one deviation in
            // this run, and only then is the summary log written.
            if (System.IO.File.Exists(LOG_PATH))
            {
                ListSkippedPositions();
            }

            // Empty dictionaries show that every Excel row was paired with a model position of the
            // same name.
            Assert.AreEqual(0, m_excPositionDictionary.Keys.Count, "remaining excel positions");
            Assert.AreEqual(0, m_hdbPositionDictionary.Keys.Count, "remaining hdb positions");
            // Property deviations are only logged during the loop; this assertion is what turns
            // them into a test failure.
            Assert.IsFalse(System.IO.File.Exists(LOG_PATH),  String.Format(@"Fehler in der Datei: ""{0}"" dokumentiert.", LOG_PATH));
            Assert.IsFalse(assertFailedExceptions.Count > 0, "Test failed");

            // Reached only when all four assertions pass.
            LatticeGirderArrangementStrategyCase9.default_nom_cr = 0;
        }

        #region private static methods

        /// <summary>
        /// Loads the HDB positions.
        /// </summary>
        /// <param name="fileName">Name of the file.</param>
        protected static void loadHDBPositions(string fileName)
        {

            // Works on the singleton root that ClassInit filled.
            StructureData root = ApplicationServices.getSingletonService<IDataElementService>().Root;
            if (!string.IsNullOrEmpty(fileName))
            {
                // Loads from disk only when a name is given; ClassInit passes an empty string, so
                // the current root is used.
                root.Load(fileName);
            }
            IList<IBasePosition> allPositions = getPositions(root.RootComponent);
            m_hdbPositionDictionary.Clear();
            // Every position is cast to HDBPosition, so another IBasePosition type would throw
            // InvalidCastException. A duplicate name makes Add throw ArgumentException.
            foreach (HDBPosition position in allPositions)
            {
                m_hdbPositionDictionary.Add(position.Name, position);
            }
        }



        /// <summary>
        /// Loads the excel data.
        /// </summary>
        /// <param name="fileName">Name of the file.</param>
        protected static void loadExcPositions(string fileName)
        {
            // Reads the workbook into ExcelPosition objects over the same rows that the model was
            // generated from.
            ExcelPositionFactory excFactory = new ExcelPositionFactory();
            excFactory.FirstDataRowNumber = ExcelDataRootGenerator.FirstDataRowNumber;
            excFactory.LastDataRowNumber = ExcelDataRootGenerator.LastDataRowNumber;
            
            IList<ExcelPosition> allPositions = excFactory.LoadFile(fileName);

            // Kept in a static field so that GetCalculationExceptionIDs and ListSkippedPositions
            // can read it later.
            NoCalculationNumbersFormExcel = excFactory.NoCalculationNumbers;
            
            m_excPositionDictionary.Clear();
            // Positions are keyed by Name so that they pair with the model positions; a duplicate
            // name makes Add throw ArgumentException.
            foreach (ExcelPosition position in allPositions)
            {
                m_excPositionDictionary.Add(position.Name, position);
            }
        }
        #endregion

        /// <summary>
        /// Gets the estimated positions.
        /// </summary>
        /// <param name="component">The component.</param>
        /// <returns></returns>
        private static IList<IBasePosition> getPositions(StructureComponent component)
        {
            // Depth-first walk of the component tree. A null component yields an empty list.
            List<IBasePosition> positions = new List<IBasePosition>();

            if (component != null)
            {
                foreach (var item in component.List)
                {
                    // An item that is a position is added without descending into it; only items
                    // that are not positions but are components are searched recursively.
                    if (item is IBasePosition)
                    {
                        positions.Add((IBasePosition)item);
                    }
                    else if (item is StructureComponent)
                    {
                        positions.AddRange(getPositions((StructureComponent)item));
                    }
                }
            }

            return positions;
        }

        /// <summary>
        /// Gets the calculation exception i ds.
        /// </summary>
        /// <returns></returns>
        protected virtual List<int> GetCalculationExceptionIDs()
        {
            // Union removes duplicates and OrderBy sorts ascending, so excel numbers [12, 5, 12]
            // become [5, 12]. A null list makes Union throw ArgumentNullException. Derived classes
            // can override this to change the exclusion set.
            return new List<int>(new int[0]).Union(NoCalculationNumbersFormExcel).OrderBy(n => n).ToList();
        }

        /// <summary>
        /// Compares the specified object1.
        /// </summary>
        /// <param name="position">The position.</param>
        /// <param name="excelPosition">The excel position.</param>
        private void Compare(IBasePosition position, ExcelPosition excelPosition)
        {
            // The position becomes the view controller's model before the calculation is started
            // for it.
            this.ViewController.Model = (IModel)position;

            this.CalculationService.Start();

            // The result object is either the strategy itself or, for a multiple-calculation
            // strategy, its StaticCalculation. If the strategy is neither, the cast throws
            // InvalidCastException.
            CalculationEU eta = CalculationService.PririraCalculationStrategy as CalculationEU;

            if (eta == null)
            {
                eta = ((IDesignCodeMultipleCalculation)CalculationService.PririraCalculationStrategy).StaticCalculation as CalculationEU;
            }

            // All public properties of the runtime calculation type are candidates for comparison;
            // those named in ignoreList or of unsupported types are dropped below.
            var HDBproperties = new List<PropertyInfo>(eta.GetType().GetProperties());

            // Property names that are not compared for any position; further names are added below
            // depending on the position and its Excel row.
            var ignoreList = new List<string>();
            ignoreList.Add("GirdersCount");
            ignoreList.Add("StrategyModel");
            ignoreList.Add("DesignCode");
            ignoreList.Add("GeoCase");
            ignoreList.Add("HasOpenings");
            ignoreList.Add("Openings");
            ignoreList.Add("PositionOfEdge");
            ignoreList.Add("LatticeGirderDirection");
            ignoreList.Add("JointParallelToFDB");
            ignoreList.Add("JointPerpendicularToFDB");
            ignoreList.Add("DistanceBesideColumn");
            ignoreList.Add("DistanceToFaceOfColumn");
            ignoreList.Add("IsVerificationOfShearAtTheInterface");
            ignoreList.Add("SlabType");
            ignoreList.Add("p");
            ignoreList.Add("Beta");
            ignoreList.Add("DIN4149");
            ignoreList.Add("latticeGirderArrangementStrategy");            
            ignoreList.Add("aIsBladeColumn");
            ignoreList.Add("bIsBladeColumn");
            ignoreList.Add("IsBladeColumn");
            ignoreList.Add("a1");
            ignoreList.Add("b1");
            ignoreList.Add("fck");
            ignoreList.Add("fcd");
            ignoreList.Add("fyk");
            ignoreList.Add("fyk_FDBII");
            ignoreList.Add("max_roh");
            ignoreList.Add("ucrit");
            ignoreList.Add("u0_VRd_max");
            ignoreList.Add("vRdc_m_crit");
            ignoreList.Add("vRdc_m_a");
            ignoreList.Add("min_vRdc_m_crit");
            ignoreList.Add("min_vRdc_m_a");
            ignoreList.Add("VRdc_max");
            ignoreList.Add("CRdc_a");
            ignoreList.Add("PerimeterType");
            ignoreList.Add("InnerPerimeterType");
            ignoreList.Add("OuterPerimeterType");
            ignoreList.Add("eta");
            ignoreList.Add("AsReq");
            ignoreList.Add("AsReqUaDelta1cm");
            ignoreList.Add("CircularRingWidths");
            ignoreList.Add("Arrangement");
            ignoreList.Add("DirectionOfLoad");
            ignoreList.Add("UpperLoopOfDiagonals");
            ignoreList.Add("MaxLatticeGirderLength");
            ignoreList.Add("ls_prov");
            ignoreList.Add("ErrorID");
            ignoreList.Add("IsReinforcementRequired");
            ignoreList.Add("VEd_x_BetaFactor");
            ignoreList.Add("LoadIncreaseResults");
            ignoreList.Add("d_crit");
            ignoreList.Add("InnerPerimeter");
            ignoreList.Add("OuterPerimeter");
            ignoreList.Add("kappa");
            ignoreList.Add("VRdmax_u0_Formula");
            ignoreList.Add("BetaRed");
            ignoreList.Add("MaxRho");
            ignoreList.Add("Rho");
            ignoreList.Add("ACrit");
            ignoreList.Add("CRdc_VRdMax");
            ignoreList.Add("VRdcAddDeltaVEd");
            ignoreList.Add("ls_ACrit");
            ignoreList.Add("ucrit_ls_ACrit");
            ignoreList.Add("vRdc1_m2");
            ignoreList.Add("vmin_Factor");
            ignoreList.Add("vmin_m2");
            ignoreList.Add("Acrit_lsw");
            ignoreList.Add("VRdc_a");
            ignoreList.Add("VRdc_aAddDeltaVEd");
            ignoreList.Add("vRdc_a_m2");
            ignoreList.Add("vmin_a_m2");
            ignoreList.Add("LsAvailable");
            ignoreList.Add("LsReq");
            ignoreList.Add("UAvailable");
            ignoreList.Add("UReq");
            ignoreList.Add("VEdM");
            ignoreList.Add("VRdCtM");
            ignoreList.Add("BoundProofIsSuccess");
            ignoreList.Add("Product");
            ignoreList.Add("Status");
            ignoreList.Add("IsDataWritingBack");
            ignoreList.Add("IsRepeated");
            ignoreList.Add("RhoProvider");
            ignoreList.Add("IsOk");
            ignoreList.Add("ErrorCode");
            ignoreList.Add("IsEdgeDown");
            ignoreList.Add("IsEdgeLeft");
            ignoreList.Add("IsEdgeRight");
            ignoreList.Add("IsEdgeUp");
            ignoreList.Add("ReqRohBondProof15d");
            ignoreList.Add("minRohDIN4149");
            ignoreList.Add("vorhRohDIN4149");
            ignoreList.Add("VRdcMaxPreFactor");
            ignoreList.Add("IsManualInputMaxGirdBesidesCount");
            ignoreList.Add("IsManualInputMaxGirdFrontCount");
            ignoreList.Add("MaxGirdBesidesCount");
            ignoreList.Add("MaxGirdFrontCount");
            ignoreList.Add("BoundProofLatticeGirderAgainstShearSummary");
            ignoreList.Add("MinRhoMoments");
            ignoreList.Add("MinRhoMomentsX");
            ignoreList.Add("MinRhoMomentsY");
            ignoreList.Add("ArrangeFdbIIConstructively");
            ignoreList.Add("MinLatticeGirderLength");
            ignoreList.Add("JointWidth");
            ignoreList.Add("l_bar_x");
            ignoreList.Add("l_bar_y");
            ignoreList.Add("l_bar_x_Formula");
            ignoreList.Add("l_bar_y_Formula");
            ignoreList.Add("l_bar_x_Slablength");
            ignoreList.Add("l_bar_y_Slablength");
            ignoreList.Add("l_bar_x_Slablength_Formula");
            ignoreList.Add("l_bar_y_Slablength_Formula");
            ignoreList.Add("ElementStaggering");
            ignoreList.Add("DiameterTransverseReinforcement");
            ignoreList.Add("DiameterLongitudinalReinforcement");
            ignoreList.Add("IsFatigueDesign");
            ignoreList.Add("Min_VEd_fat");
            ignoreList.Add("Max_VEd_fat");
            ignoreList.Add("NumberOfLoadCycles");
            ignoreList.Add("Is_As_necessary_fat");
            ignoreList.Add("k_Fat_VRdc");
            ignoreList.Add("beta_x_max_Ved_Div_VRdc");
            ignoreList.Add("k_Add_045_x_beta_x_minVed_Div_VRdc");
            ignoreList.Add("k_Fat_VRdmax");
            ignoreList.Add("beta_x_max_Ved_Div_VRdmax");
            ignoreList.Add("k_Add_045_x_beta_x_minVed_Div_VRdmax");
            ignoreList.Add("k_Fat_VRdc_out");
            ignoreList.Add("betaRed_x_max_Ved_Div_VRdc_out");
            ignoreList.Add("k_Add_045_x_betaRed_x_minVed_Div_VRdc_out");
            ignoreList.Add("Is_VRdmaxFatGreaterAllowed");
            ignoreList.Add("Gamma_fat");
            ignoreList.Add("Delta_Sk");
            ignoreList.Add("DeltaSigmaRsk");
            ignoreList.Add("As_req_fat");
            ignoreList.Add("LatticeGirderHeightsFreely");
            ignoreList.Add("VRdc_out_fat");
            ignoreList.Add("IsSimultaneouslyStaticAndFatigueLoading");
            ignoreList.Add("IsSkipBoundproofErrors");
            ignoreList.Add("lout");
            ignoreList.Add("lcrit");
            ignoreList.Add("BetaRedEQBeta");
            ignoreList.Add("ParallelAligned");
            // Extra exclusions depend on the position's unit case: cases 5 to 7 skip b, case 8
            // skips u0, a and b, and case 9 skips u0 and b. Other cases add nothing.
            switch(position.Common.UnitCase)
            {
                case 5:
                case 6:
                case 7:
                    ignoreList.Add("b");
                    break;
                case 8:
                    ignoreList.Add("u0");
                    ignoreList.Add("a");
                    ignoreList.Add("b");
                    break;
                case 9:
                    ignoreList.Add("u0");
                    ignoreList.Add("b");
                    break;
            }
            // Both flags default to true, so the four reinforcement names below are ignored only
            // when the property exists and both the calculation and the Excel row report false.
            PropertyInfo prop_Is_As_necessary = HDBproperties.Where(pet => pet.Name == "Is_As_necessary").FirstOrDefault();
            bool Calculation_double_layer_Is_As_necessary = true;
            bool excel_double_layer_Is_As_necessary = true;
            if(prop_Is_As_necessary != null)
            {
                Calculation_double_layer_Is_As_necessary = (bool)prop_Is_As_necessary.GetValue(eta, null);
                // The Excel value is read from the ExcelPosition property of the same name.
                excel_double_layer_Is_As_necessary = (bool)excelPosition.GetType().GetProperty(prop_Is_As_necessary.Name).GetValue(excelPosition, null);
            }

            // An Excel AsC of -1, within 0.0001, excludes AsC and both l_bar lengths from the
            // comparison.
            if (Math.Abs(excelPosition.AsC + 1) < 0.0001)
            {
                ignoreList.Add("AsC");
                ignoreList.Add("l_bar_x");
                ignoreList.Add("l_bar_y");
            }

            if(! Calculation_double_layer_Is_As_necessary && ! excel_double_layer_Is_As_necessary)
            {
                ignoreList.Add("As_Req");
                ignoreList.Add("ua_req");
                ignoreList.Add("ls_req");
                ignoreList.Add("BetaRed_req");
            }

            // Without shear verification, the bond proof list and its length are not compared.
            if (!(position as HDBPosition).Pririra.VerificationOfShear)
            {
                ignoreList.Add("BoundProofList");
                ignoreList.Add("l_sw_BondProof");
            }

            //remove not simple types
            for (int i = 0; i <= HDBproperties.Count - 1; i++)
            {
                // Stops if removals have shortened the list to the current index.
                if (i == HDBproperties.Count) break;

                if (HDBproperties[i].PropertyType != typeof(bool) &&
                    HDBproperties[i].PropertyType != typeof(double) &&
                    HDBproperties[i].PropertyType != typeof(int) &&
                    HDBproperties[i].PropertyType != typeof(string) &&
                    HDBproperties[i].PropertyType != typeof(List<double>) &&
                    HDBproperties[i].PropertyType != typeof(IList<IBondProofValues>)
                    )
                {
                    // i-- yields the old index and i + 1 equals that same old index, so RemoveAt
                    // drops the current property. The loop's i++ then brings i back, and the
                    // property that has moved into that slot is checked next.
                    HDBproperties.RemoveAt(Math.Max(i--, i + 1));
                }
            }

            // Each remaining property is compared on its own; a deviation is logged and does not
            // stop the remaining properties.
            foreach (PropertyInfo item in HDBproperties)
            {
                if (!ignoreList.Contains(item.Name))
                {
                    // The position's Excel name prefixes each assertion message.
                    Compare(eta, excelPosition, item, string.Format("{0}", excelPosition.Name));
                }
            }
        }

        /// <summary>
        /// Compares the specified hdb.
        /// </summary>
        /// <param name="hdb">The hdb.</param>
        /// <param name="exc">The exc.</param>
        /// <param name="property">The property.</param>
        /// <param name="fqpn">The fqpn.</param>
        private void Compare(object hdb, ExcelPosition exc, PropertyInfo property, string fqpn)
        {
            // The Excel side is matched by property name; a missing property fails the IsNotNull
            // check, and its message includes the calculated value.
            PropertyInfo prop = exc.GetType().GetProperty(property.Name);

            try
            {
                Assert.IsNotNull(prop, string.Format("{0} not found on ExcelPosition. HDB-Value: {1}", property.Name, property.GetValue(hdb, null)));

                if (property.PropertyType == typeof(double))
                {
                    double value = (double)property.GetValue(hdb, null);
                    double value_XLS = (double)prop.GetValue(exc, null);
                    // The tolerance is chosen per property and expected value by
                    // ExcelPosition.getDelta.
                    double delta = exc.getDelta(property.Name, value_XLS);
                    Assert.AreEqual(value_XLS, value, delta, string.Format("{0}.{1}", fqpn, property.Name));
                }
                else if (property.PropertyType == typeof(List<double>))
                {
                    List<double> list = (List<double>)property.GetValue(hdb, null);
                    List<double> excelList = (List<double>)prop.GetValue(exc, null);

                    // Only indices present in both lists are compared. For example, lists of 5 and
                    // 3 elements compare indices 0 to 2, and the extra elements are not checked.
                    for (int i = 0; i < Math.Min(list.Count, excelList.Count); i++)
                    {
                        double delta = exc.getDelta(property.Name, excelList[i]);
                        // IndexName gives each element a name for the failure message.
                        Assert.AreEqual(excelList[i], list[i], delta, string.Format("{0}.{1}({2})", fqpn, property.Name, exc.IndexName(property.Name, i)));
                    }
                }
                else if (property.Name == "BoundProofList")
                {
                    IList<IBondProofValues> hdbList = (IList<IBondProofValues>)property.GetValue(hdb, null);
                    IList<IBondProofValues> excelList = (IList<IBondProofValues>)prop.GetValue(exc, null);

                    // The bond proof list is compared field by field per ring instead of as a
                    // whole.
                    CompareBoundProofList(exc, hdbList, excelList, fqpn, property.Name);

                }
                else
                {
                    // All other types are compared with Assert.AreEqual's equality check, with no
                    // tolerance.
                    Assert.AreEqual(prop.GetValue(exc, null), property.GetValue(hdb, null), string.Format("{0}.{1}", fqpn, property.Name));
                }

            }
            catch (Exception e)
            {
                // Any exception, not only an assertion failure, lands here and is not rethrown, so
                // one bad property never stops the others.
                CalculationEU eta = CalculationService.PririraCalculationStrategy as CalculationEU;
                if (eta == null)
                {
                    eta = ((IDesignCodeMultipleCalculation)CalculationService.PririraCalculationStrategy).StaticCalculation as CalculationEU;
                }

                double u0 = exc.u0;
                // A deviation is logged only when the calculation status is OK and the Excel u0 is
                // not -1; otherwise it is silently discarded.
                if (eta.Status.OK &&
                    Math.Abs(u0 + 1) > 0.0001)
                {
                    // The writer is opened and disposed for each deviation, so every line is on
                    // disk before the next property is compared.
                    System.IO.TextWriter writer = System.IO.File.AppendText(LOG_PATH);
                    writer.WriteLine(MessageText(e.Message));
                    writer.Dispose();
                    errorCount++;
                }
            }
        }

        /// <summary>
        /// Compares the bound proof list.
        /// </summary>
        /// <param name="exc">The excel position.</param>
        /// <param name="hdb">The HDB.</param>
        /// <param name="excel">The excel.</param>
        /// <param name="fqpn">The fqpn.</param>
        /// <param name="propertyName">Name of the property.</param>
        private void CompareBoundProofList(ExcelPosition exc, IList<IBondProofValues> hdb, IList<IBondProofValues> excel, string fqpn, string propertyName)
        {
            // Applies the same logging rule as the catch block in the property Compare: log and
            // count only when the status is OK and u0 is not -1.
            Action<Exception> AddIfNeeded = (e) =>
            {
                CalculationEU eta = CalculationService.PririraCalculationStrategy as CalculationEU;
                if (eta == null)
                {
                    eta = ((IDesignCodeMultipleCalculation)CalculationService.PririraCalculationStrategy).StaticCalculation as CalculationEU;
                }

                double u0 = exc.u0;
                if (eta.Status.OK &&
                    Math.Abs(u0 + 1) > 0.0001)
                {
                    System.IO.TextWriter writer = System.IO.File.AppendText(LOG_PATH);
                    writer.WriteLine(MessageText(e.Message));
                    writer.Dispose();
                    errorCount++;
                }
            };

            // At most the first eight rings of the calculated list are checked. Each indexed Excel
            // read is inside a try, so an Excel list shorter than the calculated one produces a
            // logged exception instead of stopping the loop.
            for (int i = 0; i < Math.Min(hdb.Count, 8); i++)
            {
                // Each field has its own try, so one deviation does not hide the others. The ring
                // number in the message is i + 1, and the tolerance is 0.01 in the unit the value
                // is read in.
                try { Assert.AreEqual(excel[i].z.Value(Linear.mm), hdb[i].z.Value(Linear.mm), 0.01, string.Format("{0}.{1}[{2}. Ring].z", fqpn, propertyName, i + 1)); }
                catch (Exception e) { AddIfNeeded(e); }
                // vRd,c is compared in MPa.
                try { Assert.AreEqual(excel[i].vRd_c.Value(Distributedload.MPa), hdb[i].vRd_c.Value(Distributedload.MPa), 0.01, string.Format("{0}.{1}[{2}. Ring].vRd,c", fqpn, propertyName, i + 1)); }
                catch (Exception e) { AddIfNeeded(e); }
                // v_Rd,sy,MT is compared in MPa.
                try { Assert.AreEqual(excel[i].vRd_sy_MT.Value(Distributedload.MPa), hdb[i].vRd_sy_MT.Value(Distributedload.MPa), 0.01, string.Format("{0}.{1}[{2}. Ring].v_Rd,sy,MT", fqpn, propertyName, i + 1)); }
                catch (Exception e) { AddIfNeeded(e); }
                    // lu is compared in millimetres.
                    try { Assert.AreEqual(excel[i].lu       .Value(Linear.mm),          hdb[i].lu         .Value(Linear.mm), 0.01, string.Format("{0}.{1}[{2}. Ring].lu", fqpn, propertyName, i + 1)); }
                    catch (Exception e) { AddIfNeeded(e); }
                    // u is compared in millimetres.
                    try { Assert.AreEqual(excel[i].u.Value(Linear.mm), hdb[i].u.Value(Linear.mm), 0.01, string.Format("{0}.{1}[{2}. Ring].u", fqpn, propertyName, i + 1)); }
                    catch (Exception e) { AddIfNeeded(e); }
                // Areas are compared in square millimetres with the same 0.01 tolerance.
                try { Assert.AreEqual(excel[i].Au.Value(Surface.mm2), hdb[i].Au.Value(Surface.mm2), 0.01, string.Format("{0}.{1}[{2}. Ring].Au", fqpn, propertyName, i + 1)); }
                catch (Exception e) { AddIfNeeded(e); }
                // v_Ed is compared in MPa.
                try { Assert.AreEqual(excel[i].ved.Value(Distributedload.MPa), hdb[i].ved.Value(Distributedload.MPa), 0.01, String.Format("{0}.{1}[{2}. Ring].v_Ed", fqpn, propertyName, i + 1)); }
                catch (Exception e) { AddIfNeeded(e); }
                // The expected side is a ratio stored on the Excel row, while the calculated side
                // is v_Ed divided by v_Rd,max of the same ring. For example, 0.8 MPa / 2.0 MPa
                // gives 0.4, compared within 0.01.
                try { Assert.AreEqual((excel[i] as ExcelBondProofValues).VB_v_Ed_DiV_v_Rdmax, hdb[i].ved.Value(Distributedload.MPa) / hdb[i].vrd_max.Value(Distributedload.MPa), 0.01, String.Format("{0}.{1}[{2}. Ring].v_Ed/v_Rd,max", fqpn, propertyName, i + 1)); }
                catch (Exception e) { AddIfNeeded(e); }

                    // v_Rd,sy of the FDBII is compared in MPa.
                    try { Assert.AreEqual(excel[i].vRd_sy_HDB.Value(Distributedload.MPa), hdb[i].vRd_sy_HDB.Value(Distributedload.MPa), 0.01, String.Format("{0}.{1}[{2}. Ring].v_Rd,sy,FDBII", fqpn, propertyName, i + 1)); }
                    catch (Exception e) { AddIfNeeded(e); }
                    // The required v_Rd,sy,ZT is compared in MPa.
                    try { Assert.AreEqual(excel[i].req_vRd_sy_ZT.Value(Distributedload.MPa), hdb[i].req_vRd_sy_ZT.Value(Distributedload.MPa), 0.01, String.Format("{0}.{1}[{2}. Ring].v_Rd,sy,ZT", fqpn, propertyName, i + 1)); }
                    catch (Exception e) { AddIfNeeded(e); }
                    // The required distance is compared in millimetres and reported as s_GT in the
                    // message.
                    try { Assert.AreEqual(excel[i].req_Distance_ZT.Value(Linear.mm), hdb[i].req_Distance_ZT.Value(Linear.mm), 0.01, String.Format("{0}.{1}[{2}. Ring].s_GT", fqpn, propertyName, i + 1)); }
                    catch (Exception e) { AddIfNeeded(e); }
            }
        }

        /// <summary>
        /// Lists the index of the E column.
        /// </summary>
        private void ListEColumnIndex()
        {
            // Prints each EColumnIndex value right-aligned in three characters, followed by its
            // name; the int[] cast requires the enum's underlying type to be int.
            foreach (int val in (int[])Enum.GetValues(typeof(EColumnIndex)))
            {
                Console.WriteLine("{0,3}  {1}", val, ((EColumnIndex)val).ToString());
            }
        }

        /// <summary>
        /// Lists the skipped positions.
        /// </summary>
        private void ListSkippedPositions()
        {
            // Appends, so repeated runs in the same process add to the summary file that the
            // static constructor emptied.
            System.IO.TextWriter writer = System.IO.File.AppendText(ExcelTest.LOG_PATH_SkippedPositions);
            // The placeholders are in the order count, start, end, errors. For example, 120 visits
            // from 1 to 120 with 3 deviations give "120 Berechnungen von Position 1 bis Position
            // 120. Dabei sind 3 Abweichungen aufgetreten."
            writer.WriteLine(string.Format("{3} Berechnungen von Position {0} bis Position {1}. Dabei sind {2} Abweichungen aufgetreten."
                , startBspNr, endBspNr, errorCount, calculationCount));
            if (System.IO.File.Exists(LOG_PATH))
                writer.WriteLine(string.Format(@"Die Abweichungen sind in der Datei ""{0}"" protokolliert."
                    , new FileInfo(ExcelTest.LOG_PATH).Name));

            writer.WriteLine();
            // This count is the raw Excel list including duplicates, while the list printed below
            // is sorted and deduplicated, so the two can differ.
            writer.WriteLine(string.Format(@"Es wurden {0} Positionen übersprungen, weil die Spalte ""Bewehrung"" den Eintrag ""#WERT!"" enthält."
                    , NoCalculationNumbersFormExcel.Count));

            var NoCalculationsExceptionIDs = GetCalculationExceptionIDs();
            if (NoCalculationsExceptionIDs.Count > 0)
            {
                writer.WriteLine();
                writer.WriteLine("Folgende Positionen wurden übersprungen:");
                // One excluded position number per line, in ascending order.
                NoCalculationsExceptionIDs.ForEach(n => writer.WriteLine(n.ToString()));
            }

            // Disposing the writer flushes the summary before the test's final assertions run.
            writer.Dispose();
        }
    }
}
