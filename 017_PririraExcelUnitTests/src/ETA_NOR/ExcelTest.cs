/*
 * Runs a regression test that puts every calculation row of an Excel workbook through the punching
 * shear calculation and compares the program's results with the values stored in that row. Class
 * setup converts the workbook into a structure data tree and saves it as an .hdb file. It then
 * fills two static dictionaries keyed by the same position names: calculated positions from the
 * tree and expected ExcelPosition rows from the workbook. Compare_ETA_NOR walks the Excel keys,
 * runs one calculation per position and compares each result property by reflection, while
 * calculation_Requesting answers prompts with prepared replies. Deviations are appended to a log
 * file on the desktop, and a second desktop log gets a summary and the skipped row numbers.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using Pririra.Calculation.Contracts;
using Pririra.Calculation.ETA;
using SellaVia.Common;
using SellaVia.Data;
using SellaVia.Measurement;
using Microsoft.VisualStudio.TestTools.UnitTesting;
using ProFi.Contracts;
using ProFi.Project;
using StructurePosition = SellaVia.Data.StructurePosition;

namespace Pririra.ExcelUnitTests.ETA_NOR
{
    /// <summary>
    /// MSTest runs the static constructor, then ClassInit once, then MyTestInitialize before the
    /// test method, and finally the cleanup method.
    /// </summary>
    [TestClass]
    public class ExcelTest : ExcelTestBase
    {
        TestContext m_testContextInstance;
        /// <summary>
        /// Calculated positions from the generated tree, keyed by position Name. They are static so
        /// ClassInit can fill them before any test instance exists, and the test removes entries
        /// one by one.
        /// </summary>
        protected static Dictionary<string, IBasePosition> m_hdbPositionDictionary;
        /// <summary>
        /// Expected results from the workbook rows, keyed by the same names as
        /// m_hdbPositionDictionary so that each key finds its calculated partner.
        /// </summary>
        protected static Dictionary<string, ExcelPosition> m_excPositionDictionary;
        /// <summary>
        /// Deviations are appended to this file, and its mere existence after the run fails the
        /// test.
        /// </summary>
        protected static string LOG_PATH;
        protected static string LOG_PATH_SkippedPositions;
        /// <summary>
        /// Holds the ID of the most recent prompt seen by calculation_Requesting.
        /// </summary>
        string RequestingID;
        /// <summary>
        /// Row numbers the ExcelPositionFactory reported as having no calculation. Only
        /// loadExcPositions sets this, and GetCalculationExceptionIDs merges it.
        /// </summary>
        static List<int> NoCalculationNumbersFormExcel;
        /// <summary>
        /// Inclusive range of PositionNumber values that Compare_ETA_NOR actually calculates.
        /// </summary>
        protected int startBspNr;
        protected int endBspNr;
        /// <summary>
        /// Counts the lines written to LOG_PATH. Both this and calculationCount feed the summary in
        /// ListSkippedPositions.
        /// </summary>
        int errorCount;
        /// <summary>
        /// Counts every key the test loop processes, including keys outside the range or on the
        /// exception list.
        /// </summary>
        int calculationCount;

        /// <summary>
        /// Runs before ClassInit, so the file name and row range are already set when the workbook
        /// is converted. Both logs are deleted here because later writes only append, and a
        /// LOG_PATH left over from an earlier run would fail the test at once.
        /// </summary>
        static ExcelTest()
        {
            XlsFileName = "FDB_II_EU_NOR_Unit_Tests.xlsm";
            ExcelDataRootGenerator = new ExcelDataRootGenerator
            {
                DesignCode = "ETANOR",  // Name des zu prüfenden Bemessungscodes
                FirstDataRowNumber = 9, // Index der Zeile, in der die erste Berechnung steht (Zeile 9 = Index 8)
                LastDataRowNumber = 1987,   // Index der Zeile, in der die letzte Berechnung steht (Zeile 1987 = Index 1986)
            };
            // Both logs sit on the current user's desktop. File.Delete below does not throw when a
            // file is absent.
            LOG_PATH = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), "ExcelTest.FDB II-EU-NOR (statisch).txt");
            LOG_PATH_SkippedPositions = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), "ExcelTest.FDB II-EU-NOR (statisch) (übersprungene Positionen).txt");
            File.Delete(LOG_PATH);
            File.Delete(LOG_PATH_SkippedPositions);
        }

        /// <summary>
        /// ID of the option to pick whenever an option prompt appears; Compare_ETA_NOR sets it to
        /// "Cancel".
        /// </summary>
        protected string OptionAnswer = string.Empty;
        /// <summary>
        /// Yes/no replies keyed by request ID. A prompt whose ID is not in here is left unanswered
        /// by calculation_Requesting.
        /// </summary>
        protected Dictionary<string, YesNoRequest> YesNoAnswers = new Dictionary<string, YesNoRequest>();

        public ExcelTest()
        {
        }

        public static string XlsFileName { get; set; }
        public static ExcelDataRootGenerator ExcelDataRootGenerator { get; set; }

        public TestContext TestContext
        {
            get { return m_testContextInstance; }
            set { m_testContextInstance = value; }
        }

        public ProFi.Contracts.IViewController ViewController { get; set; }
        public ICalculationService CalculationService { get; set; }
        public IRequestService Request { get; set; }
        public IOptionsService OptionsService { get; set; }

        [ClassInitialize]
        public static void ClassInit(TestContext testContext)
        {
            // Set to false here and again in cleanup, so this class runs with the flag off
            // whatever earlier tests left behind.
            ProgramProperties.UseOldBoundProofData = false;

            // Strategy "ETA_NOR" erfordert eine bestimme Version der Module für die Rechenprogramme.
            // Damit die Prüfung positiv ausfällt, wird der Produktname manipuliert (Fake!).
            var pi2 = typeof(System.Windows.Forms.Application).GetField("productName", System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Static | System.Reflection.BindingFlags.Public);
            // For a static field, FieldInfo.SetValue ignores its first argument, so this simply
            // overwrites the private static productName of Application with "HDB" for the rest of
            // the test process.
            pi2.SetValue(System.Windows.Forms.Application.ProductName, "HDB");

            // With a null context nothing is loaded and both dictionaries stay null, so
            // Compare_ETA_NOR fails as soon as it touches them.
            if (testContext != null)
            {
                string hdbFilePath = UnitTestProperties.Directory;
                m_hdbPositionDictionary = new Dictionary<string, IBasePosition>();
                m_excPositionDictionary = new Dictionary<string, ExcelPosition>();
                StructurePosition.PositionTag = "HDB_CALCULATION";

                // The workbook is expected under the test directory, e.g.
                // <Directory>/ExcelTests/FDB_II_EU_NOR_Unit_Tests.xlsm.
                string excelFilePath = Path.Combine(UnitTestProperties.Directory, "ExcelTests", XlsFileName);
                // Without the workbook nothing is generated and the dictionaries stay empty.
                if (File.Exists(Path.Combine(hdbFilePath, excelFilePath)))
                {
                    // Clearing the root first keeps positions from an earlier run out of the tree
                    // that loadHDBPositions reads below.
                    ApplicationServices.getSingletonService<IDataElementService>().Root.Clear();

                    // Swaps the extension, so ExcelTests/FDB_II_EU_NOR_Unit_Tests.xlsm becomes
                    // ExcelTests/FDB_II_EU_NOR_Unit_Tests.hdb. The save below writes that file,
                    // but the positions are still taken from memory.
                    var hdbFileName = excelFilePath.Substring(0, excelFilePath.LastIndexOf('.')) + ".hdb";
                    ExcelDataRootGenerator.SaveAsHDB(ApplicationServices.getSingletonService<IDataElementService>(), excelFilePath);
                    ApplicationServices.getSingletonService<IDataElementService>().Root.Save(Path.Combine(UnitTestProperties.Directory, hdbFileName));

                    // Passing an empty name makes loadHDBPositions skip Load and read the tree
                    // just generated in memory. The Excel rows are loaded afterwards with the same
                    // row range.
                    loadHDBPositions(string.Empty);
                    loadExcPositions(excelFilePath);
                }
            }
        }

        /// <summary>
        /// Runs once after all tests of the class: it resets the flag and releases the application
        /// services that setup and the test resolved.
        /// </summary>
        [ClassCleanup]
        public static void ClassInit()
        {
            ProgramProperties.UseOldBoundProofData = false;

            ApplicationServices.Destroy();
        }

        /// <summary>
        /// Runs before each test method. It resolves the services again, refreshes the view, and
        /// unlocks and enables IPlusService so that calculations can run.
        /// </summary>
        [TestInitialize]
        public void MyTestInitialize()
        {
            ViewController = ApplicationServices.GetInstance().GetService<ProFi.Contracts.IViewController>();
            CalculationService = ApplicationServices.GetInstance().GetService<ICalculationService>();
            Request = (IRequestService)ApplicationServices.GetInstance().GetService(typeof(IRequestService));
            ViewController.Refresh();

            IPlusService calcService = (IPlusService)ApplicationServices.GetInstance().GetService(typeof(IPlusService));
            calcService.WillUnlock(Password.GetPassword());
            calcService.Enabled = true;
            // Sets the private field isErrorAsWarning to true only when the concrete service type
            // declares it; otherwise this step is skipped silently. A private field declared on a
            // base type is not found this way.
            var fieldInfo = calcService.GetType().GetField("isErrorAsWarning", System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance);
            if (fieldInfo != null) fieldInfo.SetValue(calcService, true);

            OptionsService = ApplicationServices.GetInstance().GetService<IOptionsService>();
        }

        /// <summary>
        /// Answers prompts raised during a calculation without user interaction. The calculation
        /// then continues with whatever reply is set on the request.
        /// </summary>
        protected void calculation_Requesting(object sender, RequestEventArgs e)
        {
            RequestingID = e.Request.ID;
            if (e.Request is IRequest<YesNoRequest>)
            {
                if (YesNoAnswers.ContainsKey(e.Request.ID))
                {
                    (e.Request as IRequest<YesNoRequest>).Answer = YesNoAnswers[e.Request.ID];
                }
            }
            else if (e.Request is IOptionsRequest)
            {
                // Linear scan over the offered options: the first option whose ID equals
                // OptionAnswer becomes the answer. If none matches, the request is left
                // unanswered.
                for (int i = 0; i <= ((IOptionsRequest)e.Request).Options.Count - 1; i++)
                {
                    if (((IOptionsRequest)e.Request).Options[i].ID == OptionAnswer)
                    {
                        (e.Request as IRequest<IRequestOption>).Answer = ((IOptionsRequest)e.Request).Options[i];
                        return;
                    }
                }
            }
        }

        /// <summary>
        /// Calculates every loaded position inside the configured range and checks its results
        /// against the workbook row of the same name. It then asserts that all entries were
        /// consumed and that no deviation log was written.
        /// </summary>
        [TestMethod]
        [TestCategory("FDB II - Exceltests")]
        public void Compare_ETA_NOR()
        {
            // Annahme: zuerst ist ETA-04/0050 zuständig für die Berechnung (Bewehrung: FDB II)

            // Fehler, wenn das Programm Inhalte (Rückgabewerte) liefert, die nicht zurückgegeben werden sollen.
            errorCount = 0;                                     // Fehlerzähler auf 0 setzen.
            // The handler must be attached before any calculation starts, because prompts arrive
            // while CalculationService.Start runs in Compare.
            Request.Requesting += calculation_Requesting;       // Nachfrage des Bauteils (Programm)
            // Hier wird zuerst festgelegt, welche Antworten zurückgegeben werden, wenn eine Nachfragemeldung auftaucht.
            YesNoAnswers.Clear();
            // Rho <= Rho min --> Button "Rho erhöhen"
            YesNoAnswers.Add("RohGreaterEqualMinRoh", YesNoRequest.Yes);
            // Nachspiel... der Querkraftnachweis wird eingehalten?!
            YesNoAnswers.Add("VEdGreaterVRdmaxIncreaseRoh", YesNoRequest.Yes);
            // Nachspiel mit Konsequenzen für... A_crit oder A_crit,lsw zu klein wird mit Button "Rand geschlossen" akzeptiert!
            YesNoAnswers.Add("ContinuousPerimeterIsNotPossible", YesNoRequest.Yes); // Rand offen
            // Both perimeter prompts are answered Yes, so the calculation continues whichever of
            // the two appears.
            YesNoAnswers.Add("ContinuousPerimeterIsPossible", YesNoRequest.Yes);
            // Randabstand zu klein (nur im Zusammenhang mit "Anwendungsgrenzen ignorieren" relevant)!
            YesNoAnswers.Add("BondProofLatticeGriderDistanceToSmallSwitchToFDBII", YesNoRequest.Yes);

            // Sonstige Antworten auf Nachfragen
            OptionAnswer = "Cancel";

            // Collects the assertion failures that reach this loop; a single entry fails the test
            // at the end.
            var exceptions = new List<AssertFailedException>();

            // The range runs from 1 to the PositionNumber of the last Excel entry enumerated. Last
            // throws on an empty dictionary, so ClassInit must have loaded rows.
            startBspNr = 1; endBspNr = m_excPositionDictionary.Last().Value.PositionNumber;
            // Computed once before the loop. For example, if it contains 12, position 12 is
            // neither calculated nor compared, but it is still removed from both dictionaries.
            var calculationExceptionIDs = GetCalculationExceptionIDs();

            IList<string> positionenKeys = new List<string>(m_excPositionDictionary.Keys);
            // The keys are copied so that both dictionaries can change inside the loop. Index 0 is
            // always processed and then removed in finally, so the loop makes exactly one pass
            // over all Excel keys.
            while (positionenKeys.Count > 0)
            {
                var excelPositionName = positionenKeys[0];

                calculationCount++;
                try
                {
                    ExcelPosition excelPosition = m_excPositionDictionary[positionenKeys[0]];
                    // Throws KeyNotFoundException when the tree holds no position with this name.
                    // That exception is not caught here and ends the test, though finally still
                    // removes the key.
                    IBasePosition position = m_hdbPositionDictionary[excelPositionName];

                    var posNumber = excelPosition.PositionNumber;
                    if (posNumber >= startBspNr && posNumber <= endBspNr && !calculationExceptionIDs.Contains(posNumber))
                    {
                        Compare(position, excelPosition);
                    }
                }
                catch (AssertFailedException e)
                {
                    // A failure is kept only when neither AsC nor u0 of the row equals -1 within
                    // 0.0001; rows with either value at -1 never count as failures.
                    if (Math.Abs(m_excPositionDictionary[positionenKeys[0]].AsC + 1) > 0.0001 && Math.Abs(m_excPositionDictionary[positionenKeys[0]].u0 + 1) > 0.0001)
                    {
                        exceptions.Add(e);
                        Console.WriteLine(@"Assert failed on {0}:\t{1}", excelPositionName, e.Message);    // Text im Ausgabefenster des Rufers 
                    }
                }
                finally
                {
                    // Both entries are removed whatever the outcome, so afterwards only tree
                    // positions without an Excel row stay in m_hdbPositionDictionary.
                    if (m_hdbPositionDictionary.ContainsKey(excelPositionName)) { m_hdbPositionDictionary.Remove(excelPositionName); }
                    if (m_excPositionDictionary.ContainsKey(excelPositionName)) { m_excPositionDictionary.Remove(excelPositionName); }
                    positionenKeys.RemoveAt(0);
                }
            }

            // The summary file is written only when at least one deviation was logged.
            if (File.Exists(LOG_PATH))
            {
                ListSkippedPositions();
            }
            // The Excel dictionary is empty after any full pass. The hdb dictionary is empty only
            // when every generated position name also appears as an Excel key.
            Assert.AreEqual(0, m_excPositionDictionary.Keys.Count, "remaining excel positions");
            Assert.AreEqual(0, m_hdbPositionDictionary.Keys.Count, "remaining hdb positions");
            // LOG_PATH exists exactly when Compare or CompareBoundProofList logged a deviation,
            // which makes this the assertion that catches value mismatches.
            Assert.IsFalse(File.Exists(LOG_PATH), string.Format("Fehler in der Datei: \"{0}\" dokumentiert.", LOG_PATH));
            Assert.IsFalse(exceptions.Count > 0, "Test failed");

            // This restore the value in the static, so the other tests will come fine.
            LatticeGirderArrangementStrategyCase9.default_nom_cr = 0.0;
        }

        /// <summary>
        /// Rebuilds the static hdb dictionary from the data element service's root, loading
        /// fileName first when it is given. The foreach casts every found position to HDBPosition,
        /// and names must be unique, otherwise Add throws.
        /// </summary>
        protected static void loadHDBPositions(string fileName)
        {
            StructureData data = ApplicationServices.getSingletonService<IDataElementService>().Root;
            if (!string.IsNullOrEmpty(fileName))
                data.Load(fileName);
            IList<IBasePosition> positionsList = getPositions(data.RootComponent);

            m_hdbPositionDictionary.Clear();
            foreach (HDBPosition pos in positionsList)
            {
                m_hdbPositionDictionary.Add(pos.Name, pos);
            }
        }

        /// <summary>
        /// Reads the workbook with the same first and last row as the generator, so both
        /// dictionaries describe the same rows. It also keeps the factory's list of rows without a
        /// calculation.
        /// </summary>
        protected static void loadExcPositions(string fileName)
        {
            ExcelPositionFactory factory = new ExcelPositionFactory
            {
                FirstDataRowNumber = ExcelDataRootGenerator.FirstDataRowNumber,  // Index der Zeile, in der die erste Berechnung steht (Zeile 9 = Index 8)
                LastDataRowNumber = ExcelDataRootGenerator.LastDataRowNumber,   // Index der Zeile, in der die letzte Berechnung steht (Zeile 1987 = Index 1986)
            };

            IList<ExcelPosition> positionenList = factory.LoadFile(fileName);
            NoCalculationNumbersFormExcel = factory.NoCalculationNumbers;

            m_excPositionDictionary.Clear();
            // Names must be unique; a duplicate makes Add throw an ArgumentException and stops
            // class setup.
            foreach (var pos in positionenList)
            {
                m_excPositionDictionary.Add(pos.Name, pos);
            }
        }

        /// <summary>
        /// Depth-first walk of the component tree. Positions at any depth are collected in list
        /// order, nested components are searched recursively, and other objects are ignored. A null
        /// component yields an empty list.
        /// </summary>
        static IList<IBasePosition> getPositions(StructureComponent component)
        {
            List<IBasePosition> list = new List<IBasePosition>();
            if (component == null)
                return list;
            foreach (object tmpObj in component.List)
            {
                if (tmpObj is IBasePosition)
                    list.Add(tmpObj as IBasePosition);
                else if (tmpObj is StructureComponent)
                    list.AddRange(getPositions(tmpObj as StructureComponent));
            }

            return list;
        }

        /// <summary>
        /// Union drops duplicates and the result is sorted ascending, e.g. {7, 3, 7} becomes [3,
        /// 7]. Being virtual, a derived test can add its own numbers; it must run after
        /// loadExcPositions has set NoCalculationNumbersFormExcel.
        /// </summary>
        protected virtual List<int> GetCalculationExceptionIDs()
        {
            List<int> noCalculationNumbers = new List<int>();
            var ignoreNumbers = noCalculationNumbers.Union(NoCalculationNumbersFormExcel);
            return ignoreNumbers.OrderBy(n => n).ToList();
        }

        /// <summary>
        /// Runs one calculation for the position and then compares each public property of the
        /// resulting CalculationEU with the Excel property of the same name. Properties of
        /// unhandled types and names in memberNames are skipped.
        /// </summary>
        void Compare(IBasePosition position, ExcelPosition excelPosition)
        {
            // Setting the model before Start makes the calculation service work on this position.
            ViewController.Model = (SellaVia.Common.IModel)position;
            CalculationService.Start();

            // Ergebnis der allgemeinen Berechnung
            CalculationEU result = CalculationService.PririraCalculationStrategy as CalculationEU;
            // Wenn das Ergebnis null ist dann ist es eine statische Berechnung.
            if (result == null)
            {
                // A strategy that is not a CalculationEU must be an
                // IDesignCodeMultipleCalculation, whose StaticCalculation holds the static result;
                // anything else makes this cast throw.
                result = ((IDesignCodeMultipleCalculation)CalculationService.PririraCalculationStrategy).StaticCalculation as CalculationEU;
            }

            // Liste der Eigenschaften der FDB II nach dem Programmcode "CalculationEU.cs".
            List<System.Reflection.PropertyInfo> properties = new List<System.Reflection.PropertyInfo>(result.GetType().GetProperties());

            // Property names that are never compared, whatever their type. Matching is exact and
            // case-sensitive through List.Contains.
            List<string> memberNames = new List<string>();
            memberNames.Add("GirdersCount");
            memberNames.Add("StrategyModel");
            memberNames.Add("DesignCode");
            memberNames.Add("GeoCase");
            memberNames.Add("HasOpenings");
            memberNames.Add("Openings");
            memberNames.Add("PositionOfEdge");
            memberNames.Add("LatticeGirderDirection");
            memberNames.Add("JointParallelToFDB");
            memberNames.Add("JointPerpendicularToFDB");
            memberNames.Add("DistanceBesideColumn");
            memberNames.Add("DistanceToFaceOfColumn");
            memberNames.Add("IsVerificationOfShearAtTheInterface");
            memberNames.Add("SlabType");
            memberNames.Add("p");
            memberNames.Add("Beta");
            memberNames.Add("DIN4149");
            memberNames.Add("latticeGirderArrangementStrategy");
            memberNames.Add("aIsBladeColumn");
            memberNames.Add("bIsBladeColumn");
            memberNames.Add("IsBladeColumn");
            memberNames.Add("a1");
            memberNames.Add("b1");
            memberNames.Add("fck"); memberNames.Add("fcd");
            memberNames.Add("fyk"); memberNames.Add("fyk_FDBII");
            memberNames.Add("max_roh");
            memberNames.Add("ucrit");
            memberNames.Add("vRdc_m_crit");
            memberNames.Add("vRdc_m_a");
            memberNames.Add("min_vRdc_m_crit");
            memberNames.Add("min_vRdc_m_a");
            memberNames.Add("VRdc_max");
            memberNames.Add("CRdc_a");
            memberNames.Add("PerimeterType");
            memberNames.Add("InnerPerimeterType");
            memberNames.Add("OuterPerimeterType");
            memberNames.Add("eta");
            memberNames.Add("AsReq");
            memberNames.Add("AsReqUaDelta1cm");
            memberNames.Add("CircularRingWidths");
            memberNames.Add("Arrangement");
            memberNames.Add("DirectionOfLoad");
            memberNames.Add("UpperLoopOfDiagonals");
            memberNames.Add("MaxLatticeGirderLength");
            memberNames.Add("ls_prov");
            memberNames.Add("ErrorID");
            memberNames.Add("IsReinforcementRequired");
            memberNames.Add("VEd_x_BetaFactor");
            memberNames.Add("LoadIncreaseResults");
            memberNames.Add("d_crit");
            memberNames.Add("InnerPerimeter");
            memberNames.Add("OuterPerimeter");
            memberNames.Add("kappa");
            memberNames.Add("VRdmax_u0_Formula");
            memberNames.Add("BetaRed");
            memberNames.Add("MaxRho");
            memberNames.Add("Rho");
            memberNames.Add("ACrit");
            memberNames.Add("CRdc_VRdMax");
            memberNames.Add("VRdcAddDeltaVEd");
            memberNames.Add("ls_ACrit");
            memberNames.Add("ucrit_ls_ACrit");
            memberNames.Add("vRdc1_m2");
            memberNames.Add("vmin_Factor");
            memberNames.Add("vmin_m2");
            memberNames.Add("Acrit_lsw");
            memberNames.Add("VRdc_a");
            memberNames.Add("VRdc_aAddDeltaVEd");
            memberNames.Add("vRdc_a_m2");
            memberNames.Add("vmin_a_m2");
            memberNames.Add("LsAvailable");
            memberNames.Add("LsReq");
            memberNames.Add("UAvailable");
            memberNames.Add("UReq");
            memberNames.Add("VEdM");
            memberNames.Add("VRdCtM");
            memberNames.Add("BoundProofIsSuccess");
            memberNames.Add("Product");
            memberNames.Add("Status");
            memberNames.Add("IsDataWritingBack");
            memberNames.Add("IsRepeated");
            memberNames.Add("RhoProvider");
            memberNames.Add("IsOk");
            memberNames.Add("ErrorCode");
            memberNames.Add("IsEdgeDown");
            memberNames.Add("IsEdgeLeft");
            memberNames.Add("IsEdgeRight");
            memberNames.Add("IsEdgeUp");
            memberNames.Add("ReqRohBondProof15d");
            memberNames.Add("minRohDIN4149");
            memberNames.Add("vorhRohDIN4149");
            memberNames.Add("VRdcMaxPreFactor");
            memberNames.Add("IsManualInputMaxGirdBesidesCount");
            memberNames.Add("IsManualInputMaxGirdFrontCount");
            memberNames.Add("MaxGirdBesidesCount");
            memberNames.Add("MaxGirdFrontCount");
            memberNames.Add("BoundProofLatticeGirderAgainstShearSummary");
            memberNames.Add("IsMaximumAggregateSizeD_maxLittle16mm");
            memberNames.Add("IsCourseAggregateAmountLittle50Procent");
            memberNames.Add("IsSoftRockAsCoarseAggregate");
            memberNames.Add("MinRhoMoments");
            memberNames.Add("MinRhoMomentsX");
            memberNames.Add("MinRhoMomentsY");
            memberNames.Add("ArrangeFdbIIConstructively");
            memberNames.Add("MinLatticeGirderLength");
            memberNames.Add("JointWidth");
            memberNames.Add("l_bar_x");
            memberNames.Add("l_bar_y");
            memberNames.Add("l_bar_x_Formula");
            memberNames.Add("l_bar_y_Formula");
            memberNames.Add("l_bar_x_Slablength");
            memberNames.Add("l_bar_y_Slablength");
            memberNames.Add("l_bar_x_Slablength_Formula");
            memberNames.Add("l_bar_y_Slablength_Formula");
            memberNames.Add("ElementStaggering");
            memberNames.Add("DiameterTransverseReinforcement");
            memberNames.Add("DiameterLongitudinalReinforcement");
            memberNames.Add("IsFatigueDesign");
            memberNames.Add("Min_VEd_fat");
            memberNames.Add("Max_VEd_fat");
            memberNames.Add("NumberOfLoadCycles");
            memberNames.Add("Is_As_necessary_fat");
            memberNames.Add("k_Fat_VRdc");
            memberNames.Add("beta_x_max_Ved_Div_VRdc");
            memberNames.Add("k_Add_045_x_beta_x_minVed_Div_VRdc");
            memberNames.Add("k_Fat_VRdmax");
            memberNames.Add("beta_x_max_Ved_Div_VRdmax");
            memberNames.Add("k_Add_045_x_beta_x_minVed_Div_VRdmax");
            memberNames.Add("k_Fat_VRdc_out");
            memberNames.Add("betaRed_x_max_Ved_Div_VRdc_out");
            memberNames.Add("k_Add_045_x_betaRed_x_minVed_Div_VRdc_out");
            memberNames.Add("Is_VRdmaxFatGreaterAllowed");
            memberNames.Add("Gamma_fat");
            memberNames.Add("Delta_Sk");
            memberNames.Add("DeltaSigmaRsk");
            memberNames.Add("As_req_fat");
            memberNames.Add("LatticeGirderHeightsFreely");
            memberNames.Add("VRdc_out_fat");
            memberNames.Add("IsSimultaneouslyStaticAndFatigueLoading");
            memberNames.Add("IsSkipBoundproofErrors");
            memberNames.Add("lout");
            memberNames.Add("lcrit");
            memberNames.Add("BetaRedEQBeta");
            // special
            memberNames.Add("ParallelAligned");           // compares always return true

            // The position's UnitCase adds further exclusions: 5 to 7 exclude b, 8 excludes u0, a
            // and b, and 9 excludes u0 and b. Cases 1 to 4 and any other value add nothing.
            var case1 = position.Common.UnitCase;
            switch (case1)
            {
                case 1:
                case 2:
                case 3:
                case 4:
                    break;
                case 5:
                case 6:
                case 7:
                {
                    memberNames.Add("b");
                    break;
                }
                case 8:
                {
                    memberNames.Add("u0");
                    memberNames.Add("a");
                    memberNames.Add("b");
                    break;
                }
                case 9:
                {
                    memberNames.Add("u0");
                    memberNames.Add("b");
                    break;
                }
            }

            // When the result exposes Is_As_necessary, its value is read from both the result and
            // the Excel row. Only when both are false are the As_Req group of properties excluded;
            // if the property is missing, both flags stay true and nothing is excluded.
            PropertyInfo is_As_necessary = properties.Where(pet => pet.Name == "Is_As_necessary").FirstOrDefault();
            var isAsNecessary_ExcelIsIgnored = true;
            var Is_As_necessary_FDBII = true;
            if (is_As_necessary != null)
            {
                Is_As_necessary_FDBII = (bool)is_As_necessary.GetValue(result, null);
                isAsNecessary_ExcelIsIgnored = (bool)excelPosition.GetType().GetProperty(is_As_necessary.Name).GetValue(excelPosition, null);
            }
            // An AsC of -1 in the row excludes AsC and both l_bar values. Adding l_bar_x and
            // l_bar_y a second time does no harm, because only Contains is used.
            if (Math.Abs(excelPosition.AsC + 1) < 0.0001)
            {
                memberNames.Add("AsC");
                memberNames.Add("l_bar_x");
                memberNames.Add("l_bar_y");
            }
            if ((!Is_As_necessary_FDBII) && (!isAsNecessary_ExcelIsIgnored))
            {
                memberNames.Add("As_Req");
                memberNames.Add("ua_req");
                memberNames.Add("ls_req");
                memberNames.Add("BetaRed_req");
            }
            // With shear verification at the interface switched off, the bond proof list and
            // l_sw_BondProof are not compared.
            if (!((position as ProFi.Project.HDBPosition).Pririra.VerificationOfShear))
            {
                memberNames.Add("BoundProofList");
                memberNames.Add("l_sw_BondProof");
            }

            // Keeps only the property types the per-property Compare can handle: bool, double,
            // int, string, List<double> and IList<IBondProofValues>.
            for (int i = 0; i <= properties.Count - 1; i++)
            {
                if (i == properties.Count)
                    break;
                PropertyInfo property = properties[i];
                if ((property.PropertyType != typeof(bool)) && (property.PropertyType != typeof(double)) && (property.PropertyType != typeof(int)) && (property.PropertyType != typeof(string)) && (property.PropertyType != typeof(List<double>)) && (property.PropertyType != typeof(IList<IBondProofValues>)))
                {
                    // Interlocked.Decrement lowers i and returns the new value, and i + 1 then
                    // gives the old index, so Max removes the current element. For example, at i =
                    // 3 this removes index 3 and sets i to 2, and the loop's i++ returns to index
                    // 3, which now holds the next property.
                    properties.RemoveAt(Math.Max(System.Threading.Interlocked.Decrement(ref i), i + 1));
                }
            }

            // Each remaining property is compared on its own. A mismatch does not stop the loop,
            // because the per-property Compare catches its own exceptions.
            foreach (PropertyInfo property in properties)
            {
                if (!(memberNames.Contains(property.Name)))
                {
                    Compare(result, excelPosition, property, string.Format("{0}", excelPosition.Name));
                }
            }
        }

        /// <summary>
        /// Asserts one calculated property against the ExcelPosition property of the same name. The
        /// fqpn argument, the position name, prefixes each assertion message. Any exception is
        /// caught and may be logged.
        /// </summary>
        void Compare(object hdb, ExcelPosition exc, PropertyInfo property, string fqpn)
        {
            PropertyInfo prop = exc.GetType().GetProperty(property.Name);
            try
            {
                // A property missing on ExcelPosition fails here, and the message includes the
                // calculated value.
                Assert.IsNotNull(prop, string.Format("{0} not found on ExcelPosition. HDB-Value: {1}", property.Name, property.GetValue(hdb, null)));

                if (property.PropertyType == typeof(double))
                {
                    double value = (double)property.GetValue(hdb, null);
                    double valueExcel = (double)prop.GetValue(exc, null);
                    // The tolerance comes from the Excel position, looked up by property name and
                    // Excel value.
                    double delta = exc.getDelta(property.Name, valueExcel);
                    Assert.AreEqual(valueExcel, value, delta, string.Format("{0}.{1}", fqpn, property.Name));
                }
                else if (property.PropertyType == typeof(List<double>))
                {
                    List<double> value = (List<double>)property.GetValue(hdb, null);
                    List<double> valueExcel = (List<double>)prop.GetValue(exc, null);
                    // Only indices present in both lists are compared, so extra elements on either
                    // side are ignored. IndexName supplies the label shown for each index in the
                    // message.
                    for (int i = 0; i < Math.Min(value.Count, valueExcel.Count); i++)
                    {
                        double delta = exc.getDelta(property.Name, valueExcel[i]);
                        Assert.AreEqual(valueExcel[i], value[i], delta, string.Format("{0}.{1}({2})", fqpn, property.Name, exc.IndexName(property.Name, i)));
                    }
                }
                else if (property.Name == "BoundProofList")
                {
                    // The bond proof list is matched by name and handed to CompareBoundProofList,
                    // which logs its own mismatches field by field.
                    IList<IBondProofValues> hdbBoundProofList = (IList<IBondProofValues>)property.GetValue(hdb, null);
                    IList<IBondProofValues> excelBoundProofList = (IList<IBondProofValues>)prop.GetValue(exc, null);
                    CompareBoundProofList(exc, hdbBoundProofList, excelBoundProofList, fqpn, property.Name);
                }
                else
                {
                    // bool, int and string values are compared exactly through Equals on the boxed
                    // values.
                    Assert.AreEqual(prop.GetValue(exc, null), property.GetValue(hdb, null), string.Format("{0}.{1}", fqpn, property.Name));
                }
            }
            catch (Exception e)
            {
                // Any exception, whether an assertion or something else, is logged only when the
                // calculation status is OK and the row's u0 is not -1. Otherwise it is dropped.
                // The result is fetched the same way as in the calling Compare.
                CalculationEU result = CalculationService.PririraCalculationStrategy as CalculationEU;
                // Wenn das Ergebnis null ist dann ist es eine statische Berechnung.
                if (result == null)
                {
                    result = ((IDesignCodeMultipleCalculation)CalculationService.PririraCalculationStrategy).StaticCalculation as CalculationEU;
                }

                // Nachweis erbracht?!
                if (result.Status.OK)
                {
                    if (Math.Abs(exc.u0 + 1) > 0.0001)
                    {
                        // File.AppendText creates the log if needed, writes one line per deviation
                        // through MessageText, and counts it.
                        using (TextWriter writer = File.AppendText(LOG_PATH))
                        {
                            writer.WriteLine(MessageText(e.Message));
                            errorCount++;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Compares the calculated per-ring bond proof values with the Excel ones, using an
        /// absolute tolerance of 0.01 in the stated units.
        /// </summary>
        void CompareBoundProofList(ExcelPosition exc, IList<IBondProofValues> hdb, IList<IBondProofValues> excel, string fqpn, string propertyName)
        {
            // Logs a failure under the same rule as the catch in Compare: only when the status is
            // OK and u0 is not -1.
            Action<Exception> ExceptionOutput = delegate (Exception e)
            {
                CalculationEU result = CalculationService.PririraCalculationStrategy as CalculationEU;
                // Wenn das Ergebnis null ist dann ist es eine statische Berechnung.
                if (result == null)
                {
                    result = ((IDesignCodeMultipleCalculation)CalculationService.PririraCalculationStrategy).StaticCalculation as CalculationEU;
                }

                // Nachweis erbracht?!
                if (result.Status.OK)
                {
                    if (Math.Abs(exc.u0 + 1) > 0.0001)
                    {
                        using (TextWriter writer = File.AppendText(LOG_PATH))
                        {
                            writer.WriteLine(MessageText(e.Message));
                            errorCount++;
                        }
                    }
                }
            };

            // Covers at most the first 8 rings of the calculated list. Each value has its own try,
            // so one mismatch does not skip the rest. A shorter Excel list makes excel[i] throw
            // ArgumentOutOfRangeException, which is logged the same way. The v_Ed/v_Rd,max check
            // compares an Excel figure with the ratio computed from the calculated values.
            for (int i = 0; i < Math.Min(hdb.Count, 8); i++)
            {
                // ring diameter
                try { Assert.AreEqual(excel[i].z.Value(Linear.mm), hdb[i].z.Value(Linear.mm), 0.01, string.Format("{0}.{1}[{2}. Ring].z", fqpn, propertyName, i + 1)); } catch (Exception e) { ExceptionOutput.Invoke(e); }
                // v_Rd,c
                try { Assert.AreEqual(excel[i].vRd_c.Value(Distributedload.MPa), hdb[i].vRd_c.Value(Distributedload.MPa), 0.01, string.Format("{0}.{1}[{2}. Ring].vRd,c", fqpn, propertyName, i + 1)); } catch (Exception e) { ExceptionOutput.Invoke(e); }
                // v_Rd,sy,MT
                try { Assert.AreEqual(excel[i].vRd_sy_MT.Value(Distributedload.MPa), hdb[i].vRd_sy_MT.Value(Distributedload.MPa), 0.01, string.Format("{0}.{1}[{2}. Ring].v_Rd,sy,MT", fqpn, propertyName, i + 1)); } catch (Exception e) { ExceptionOutput.Invoke(e); }
                // lu
                try { Assert.AreEqual(excel[i].lu.Value(Linear.mm), hdb[i].lu.Value(Linear.mm), 0.01, string.Format("{0}.{1}[{2}. Ring].lu", fqpn, propertyName, i + 1)); } catch (Exception e) { ExceptionOutput.Invoke(e); }
                // u
                try { Assert.AreEqual(excel[i].u.Value(Linear.mm), hdb[i].u.Value(Linear.mm), 0.01, string.Format("{0}.{1}[{2}. Ring].u", fqpn, propertyName, i + 1)); } catch (Exception e) { ExceptionOutput.Invoke(e); }
                // Au
                try { Assert.AreEqual(excel[i].Au.Value(Surface.mm2), hdb[i].Au.Value(Surface.mm2), 0.01, string.Format("{0}.{1}[{2}. Ring].Au", fqpn, propertyName, i + 1)); } catch (Exception e) { ExceptionOutput.Invoke(e); }
                // v_Ed
                try { Assert.AreEqual(excel[i].ved.Value(Distributedload.MPa), hdb[i].ved.Value(Distributedload.MPa), 0.01, string.Format("{0}.{1}[{2}. Ring].v_Ed", fqpn, propertyName, i + 1)); } catch (Exception e) { ExceptionOutput.Invoke(e); }
                // v_Ed/v_Rd,max
                try { Assert.AreEqual(((excel[i] as ExcelBondProofValues).VB_v_Ed_DiV_v_Rdmax), hdb[i].ved.Value(Distributedload.MPa) / hdb[i].vrd_max.Value(Distributedload.MPa), 0.01, string.Format("{0}.{1}[{2}. Ring].v_Ed/v_Rd,max", fqpn, propertyName, i + 1)); } catch (Exception e) { ExceptionOutput.Invoke(e); }
                // v_Rd,sy,FDBII
                try { Assert.AreEqual(excel[i].vRd_sy_HDB.Value(Distributedload.MPa), hdb[i].vRd_sy_HDB.Value(Distributedload.MPa), 0.01, string.Format("{0}.{1}[{2}. Ring].v_Rd,sy,FDBII", fqpn, propertyName, i + 1)); } catch (Exception e) { ExceptionOutput.Invoke(e); }
                // v_Rd,sy,ZT
                try { Assert.AreEqual(excel[i].req_vRd_sy_ZT.Value(Distributedload.MPa), hdb[i].req_vRd_sy_ZT.Value(Distributedload.MPa), 0.01, string.Format("{0}.{1}[{2}. Ring].v_Rd,sy,ZT", fqpn, propertyName, i + 1)); } catch (Exception e) { ExceptionOutput.Invoke(e); }

                // The message uses a 1-based ring number: at i = 0 it reads "…[1. Ring].s_GT".
                try { Assert.AreEqual(excel[i].req_Distance_ZT.Value(Linear.mm), hdb[i].req_Distance_ZT.Value(Linear.mm), 0.01, string.Format("{0}.{1}[{2}. Ring].s_GT", fqpn, propertyName, i + 1)); } catch (Exception e) { ExceptionOutput.Invoke(e); }
            }
        }

        /// <summary>
        /// Prints each EColumnIndex value right-aligned in three characters, followed by two spaces
        /// and its name; a value of 7 prints as "  7" and then the name.
        /// </summary>
        void ListEColumnIndex()
        {
            foreach (int value in Enum.GetValues(typeof(EColumnIndex)))
            {
                Console.WriteLine("{0,3}  {1}", value, Enum.GetName(typeof(EColumnIndex), value));
            }
        }

        /// <summary>
        /// Appends a summary of the run to the second log: calculation count, range and deviation
        /// count, then the skipped row numbers.
        /// </summary>
        void ListSkippedPositions()
        {
            using (TextWriter writer = File.AppendText(LOG_PATH_SkippedPositions))
            {
                // The placeholders are filled out of order, e.g. calculationCount 5, startBspNr 1,
                // endBspNr 5 and errorCount 2 give "5 Berechnungen von Position 1 bis Position 5.
                // Dabei sind 2 Abweichungen aufgetreten."
                writer.WriteLine(string.Format("{3} Berechnungen von Position {0} bis Position {1}. Dabei sind {2} Abweichungen aufgetreten.", startBspNr, endBspNr, errorCount, calculationCount));
                if (File.Exists(LOG_PATH))
                {
                    writer.WriteLine(string.Format("Die Abweichungen sind in der Datei \"{0}\" protokolliert.", new FileInfo(LOG_PATH).Name));
                }
                writer.WriteLine();
                // This is the raw count of the factory's list. The list written below comes from
                // GetCalculationExceptionIDs, which is distinct and sorted.
                writer.WriteLine(string.Format("Es wurden {0} Positionen übersprungen, weil die Spalte \"Bewehrung\" den Eintrag \"#WERT!\" enthält.", NoCalculationNumbersFormExcel.Count));

                // Recomputed here, so a derived class's additional numbers appear in the list as
                // well.
                List<int> positionNumbers = GetCalculationExceptionIDs();
                if (positionNumbers.Count > 0)
                {
                    writer.WriteLine();
                    writer.WriteLine("Folgende Positionen wurden übersprungen:");
                    positionNumbers.ForEach(delegate (int n)
                    {
                        writer.WriteLine(n.ToString());
                    });
                }
            }
        }
    }
}
