/*
 * Checks a fatigue punching-shear calculation, position by position, against reference values
 * stored as rows of a spreadsheet workbook. Before any test runs, the workbook is turned into a
 * data tree held by the data-element service and saved beside the workbook with a ".hdb"
 * extension. The positions of that tree and the rows read from the workbook are then put into two
 * static dictionaries keyed by position name. The test walks the workbook keys and runs the
 * calculation for each selected fatigue row. It compares each public property of simple type on
 * the calculation object with the same-named property of the row, minus an exclusion list, and
 * appends deviations to a desktop log whose existence fails the test at the end.
 */
using Pririra.Calculation.ETA;
using ExcelDataReader;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Data;
using System.IO;
using Visao = Microsoft.VisualStudio;
using Microsoft.VisualStudio.TestTools.UnitTesting;
using SellaVia.Measurement;

namespace Pririra.ExcelUnitTests.ETA_SWE_Fatigue
{
    /// <summary>
    /// MSTest class; the static members hold state that ClassInit fills once and that the test
    /// method consumes and empties.
    /// </summary>
    [TestClass]
    public class ExcelTest : ExcelTestBase
    {
        #region static
        /// <summary>
        /// Positions found in the generated data tree, keyed by their Name; the test removes
        /// entries as it goes, so a non-empty dictionary at the end means some tree position had no
        /// matching workbook key.
        /// </summary>
        protected static Dictionary<string, ProFi.Contracts.IBasePosition> m_hdbPositionDictionary;
        /// <summary>
        /// Workbook rows keyed by Name; the test iterates a copy of these keys and removes each
        /// entry after visiting it.
        /// </summary>
        protected static Dictionary<string, ExcelPosition> m_excPositionDictionary;
        /// <summary>
        /// Deviation log; the test fails if this file exists after the loop, so the static
        /// constructor deletes it before anything can append to it.
        /// </summary>
        protected static string LOG_PATH;
        /// <summary>
        /// Summary file, written only when the deviation log exists after the loop.
        /// </summary>
        protected static string LOG_PATH_SkippedPositions;

        public static string XlsFileName { get; set; }
        public static ExcelDataRootGenerator ExcelDataRootGenerator { get; set; }

        /// <summary>
        /// Runs before ClassInit, so the workbook name and the data row range are fixed before the
        /// generator and the position factory read them; both read rows 9 through 1987, which keeps
        /// the tree positions and the workbook rows aligned.
        /// </summary>
        static ExcelTest()
        {
            XlsFileName = "FDB_II_EU_EUR_Unit_Tests.xlsm";

            ExcelDataRootGenerator = new ExcelDataRootGenerator();
            ExcelDataRootGenerator.DesignCode = "ETASWE";
            ExcelDataRootGenerator.FirstDataRowNumber = 9;
            ExcelDataRootGenerator.LastDataRowNumber = 1987;

            // Both logs go to the current user's desktop; File.Delete does not throw when the file
            // is absent, so a first run works and an earlier run's deviations cannot fail this
            // one.
            var sDesktop = Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory);
            LOG_PATH = Path.Combine(sDesktop, "ExcelTest.FDB II-SWE (Ermüdung).txt");
            LOG_PATH_SkippedPositions = Path.Combine(sDesktop, "ExcelTest.FDB II-SWE (Ermüdung) (übersprungene Positionen).txt");
            File.Delete(LOG_PATH);
            File.Delete(LOG_PATH_SkippedPositions);
        }
        #endregion

        #region true interface members
        /// <summary>
        /// ID of the option that calculation_Requesting picks when the calculation raises a
        /// multiple-choice request; the test sets it to "Cancel".
        /// </summary>
        protected string OptionAnswer = string.Empty;
        /// <summary>
        /// Canned yes/no answers keyed by request ID; a yes/no request whose ID is not in here is
        /// left unanswered by the handler.
        /// </summary>
        protected Dictionary<string, ProFi.Contracts.YesNoRequest> YesNoAnswers = new Dictionary<string, ProFi.Contracts.YesNoRequest>();

        private TestContext m_testContextInstance;

        /// <summary>
        /// Inclusive range of workbook position numbers that are compared; both bounds are also
        /// written into the summary.
        /// </summary>
        protected int startBspNr;
        protected int endBspNr;
        /// <summary>
        /// errorCount counts lines appended to the deviation log; calculationCount counts every key
        /// the loop visits, including keys that are then skipped.
        /// </summary>
        private int errorCount;
        private int calculationCount;

        /// <summary>
        ///Ruft den Textkontext mit Informationen über
        ///den aktuellen Testlauf sowie Funktionalität für diesen auf oder legt diesen fest.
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
        /// Services are fetched again in MyTestInitialize before each test.
        /// </summary>
        public ProFi.Contracts.IViewController ViewController { get; set; }
        public ProFi.Contracts.ICalculationService CalculationService { get; set; }
        public ProFi.Contracts.IRequestService Request { get; set; }
        public ProFi.Contracts.IOptionsService OptionsService { get; set; }


        /// <summary>
        /// Writes "HDB" into the private static productName field of the WinForms Application class
        /// by reflection (the first SetValue argument is ignored for a static field). If the
        /// workbook file is missing, the dictionaries stay empty and Last() in the test throws on
        /// the empty sequence.
        /// </summary>
        [ClassInitialize()]
        public static void ClassInit(TestContext testContext)
        {
            ProFi.Contracts.ProgramProperties.UseOldBoundProofData = false;
            typeof(System.Windows.Forms.Application).GetField("productName",
                System.Reflection.BindingFlags.Public | System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Static)
                .SetValue(System.Windows.Forms.Application.ProductName, "HDB");
            typeof(System.Windows.Forms.Application).GetField("productVersion",
                System.Reflection.BindingFlags.Public | System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Static);

            if (testContext != null)
            {
                var assemblyPath = ProFi.Contracts.UnitTestProperties.Directory;
                m_hdbPositionDictionary = new Dictionary<string, ProFi.Contracts.IBasePosition>();
                m_excPositionDictionary = new Dictionary<string, ExcelPosition>();
                SellaVia.Data.StructurePosition.PositionTag = "HDB_CALCULATION";
                string xlsFullName = Path.Combine(ProFi.Contracts.UnitTestProperties.Directory, "ExcelTests", XlsFileName);
                if (File.Exists(Path.Combine(assemblyPath, xlsFullName)))
                {
                    // FDB II-Ermüdungsfestigkeit (FDB II-EU-EUR)
                    ProFi.Project.ApplicationServices.getSingletonService<ProFi.Contracts.IDataElementService>().Root.Clear();
                    // Replaces everything after the last dot, e.g.
                    // "...ExcelTests\FDB_II_EU_EUR_Unit_Tests.xlsm" becomes
                    // "...ExcelTests\FDB_II_EU_EUR_Unit_Tests.hdb".
                    string hdbFullName = xlsFullName.Substring(0, xlsFullName.LastIndexOf('.')) + ".hdb";
                    // The root was cleared just before, so the tree holds only what the generator
                    // produces from this workbook; the root is then saved to the ".hdb" path.
                    ExcelDataRootGenerator.SaveAsHDB(ProFi.Project.ApplicationServices.getSingletonService<ProFi.Contracts.IDataElementService>(), xlsFullName);
                    ProFi.Project.ApplicationServices.getSingletonService<ProFi.Contracts.IDataElementService>().Root
                        .Save(Path.Combine(ProFi.Contracts.UnitTestProperties.Directory, hdbFullName));
                    // An empty name skips Load, so positions are read from the in-memory root that
                    // was just generated rather than from the saved file.
                    loadHDBPositions(string.Empty);
                    // Rows are read directly from the workbook with the same row bounds as the
                    // generator, so names from both sources can be matched.
                    loadExcPositions(xlsFullName);
                }
            }
        }

        /// <summary>
        /// Runs after all tests of the class: it resets the same global flag ClassInit set and
        /// calls Destroy on the application services.
        /// </summary>
        [ClassCleanup()]
        public static void ClassInit()
        {
            ProFi.Contracts.ProgramProperties.UseOldBoundProofData = false;
            ProFi.Project.ApplicationServices.Destroy();
        }

        /// <summary>
        /// Runs before each test: fetches the services, refreshes the view, unlocks and enables the
        /// plus service, and sets its private isErrorAsWarning field to true. The field is looked
        /// up by name, and the step is skipped silently when no such field exists.
        /// </summary>
        [TestInitialize()]
        public void MyTestInitialize()
        {
            ViewController = ProFi.Project.ApplicationServices.GetInstance().GetService<ProFi.Contracts.IViewController>();
            CalculationService = ProFi.Project.ApplicationServices.GetInstance().GetService<ProFi.Contracts.ICalculationService>();
            Request = (ProFi.Contracts.IRequestService)ProFi.Project.ApplicationServices.GetInstance().GetService(typeof(ProFi.Contracts.IRequestService));
            ViewController.Refresh();

            ProFi.Contracts.IPlusService plusService = (ProFi.Contracts.IPlusService)ProFi.Project.ApplicationServices.GetInstance().GetService(typeof(ProFi.Contracts.IPlusService));
            plusService.WillUnlock(Password.GetPassword());
            plusService.Enabled = true;
            var isErrorAsWarning = plusService.GetType().GetField("isErrorAsWarning",
               System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance);
            if (isErrorAsWarning != null) { isErrorAsWarning.SetValue(plusService, true); }
            OptionsService = ProFi.Project.ApplicationServices.GetInstance().GetService<ProFi.Contracts.IOptionsService>();
        }

        /// <summary>
        /// ID of the most recent request seen by calculation_Requesting, set before the request is
        /// inspected.
        /// </summary>
        private string RequestingID;

        /// <summary>
        /// Answers requests raised during the calculation: a yes/no request takes its answer from
        /// YesNoAnswers by ID (e.g. "ContinuousPerimeterIsPossible" gets Yes), and an options
        /// request takes the first option whose ID equals OptionAnswer; any other request, or one
        /// with no match, keeps its Answer untouched.
        /// </summary>
        protected void calculation_Requesting(object sender, ProFi.Contracts.RequestEventArgs e)
        {
            RequestingID = e.Request.ID;

            // Antworten bzgl. Boundproof
            if (e.Request is ProFi.Contracts.IRequest<ProFi.Contracts.YesNoRequest>)
            {
                if (YesNoAnswers.ContainsKey(e.Request.ID))
                {
                    ((ProFi.Contracts.IRequest<ProFi.Contracts.YesNoRequest>)e.Request).Answer = YesNoAnswers[e.Request.ID];
                    return;
                }
            }
            else if (e.Request is ProFi.Contracts.IOptionsRequest)
            {
                var request = (ProFi.Contracts.IOptionsRequest)e.Request;
                // Stops at the first option with a matching ID; if none matches, the request is
                // left as it came in.
                for (int i = 0; i <= request.Options.Count - 1; i++)
                {
                    if (request.Options[i].ID == OptionAnswer)
                    {
                        ((ProFi.Contracts.IRequest<ProFi.Contracts.IRequestOption>)request).Answer = request.Options[i];
                        return;
                    }
                }
            }
        }
        #endregion

        /// <summary>
        /// Compares every selected fatigue row of the workbook with the calculation run on the tree
        /// position of the same name.
        /// </summary>
        [TestMethod]
        [TestCategory("FDB II - Exceltests")]
        public void Compare_ETA_SWE_FatigueDesign()
        {
            errorCount = 0;
            // The handler reads YesNoAnswers and OptionAnswer only when a request arrives, so
            // filling them after subscribing is still in time for the first calculation.
            Request.Requesting += new ProFi.Contracts.IRequesting.RequestingEventHandler(calculation_Requesting);

            YesNoAnswers.Clear();
            YesNoAnswers.Add("RohGreaterEqualMinRoh", ProFi.Contracts.YesNoRequest.Yes);
            YesNoAnswers.Add("VEdGreaterVRdmaxIncreaseRoh", ProFi.Contracts.YesNoRequest.Yes);
            YesNoAnswers.Add("ContinuousPerimeterIsNotPossible", ProFi.Contracts.YesNoRequest.Yes);
            YesNoAnswers.Add("ContinuousPerimeterIsPossible", ProFi.Contracts.YesNoRequest.Yes);
            YesNoAnswers.Add("BondProofLatticeGriderDistanceToSmallSwitchToFDBII", ProFi.Contracts.YesNoRequest.Yes);
            // Any options request is answered with its option whose ID is "Cancel", if it has one.
            OptionAnswer = "Cancel";

            List<AssertFailedException> assertExceptions = new List<AssertFailedException>();
            startBspNr = 1;
            // The upper bound is the PositionNumber of the entry Last() yields from the
            // dictionary; with startBspNr = 1 the range runs from 1 to that number.
            endBspNr = m_excPositionDictionary.Last().Value.PositionNumber;
            // Workbook numbers that must not be calculated, de-duplicated and sorted; rows with
            // these numbers are visited and removed without comparison.
            List<int> exceptionIds = GetCalculationExceptionIDs();
            // A separate key list lets the finally block remove entries from the dictionary
            // without disturbing the iteration; the loop always takes the front key and removes it
            // at the end.
            var excelKeys = new List<string>(m_excPositionDictionary.Keys);
            while (excelKeys.Count > 0)
            {
                string key = excelKeys[0];
                calculationCount++;
                try
                {
                    var excPosition = m_excPositionDictionary[excelKeys[0]];
                    // The tree position is looked up by the same name; a KeyNotFoundException here
                    // is not caught below, so it ends the test after the finally block has run.
                    var hdbPosition = m_hdbPositionDictionary[key];

                    int exelPosition = excPosition.PositionNumber;

                    // A row is compared only if its number lies in the range, it is not in the
                    // exception list and it is a fatigue design; e.g. a row numbered 12 that
                    // appears in exceptionIds is skipped even though 12 is in range.
                    if (exelPosition >= startBspNr && exelPosition <= endBspNr &&
                    !exceptionIds.Contains(exelPosition)
                    && (excPosition.IsFatigueDesign)
                    )
                    {
                        Compare(hdbPosition, excPosition);
                    }
                }
                catch (AssertFailedException e)
                {
                    // An escaped assertion is recorded only when both AsC and u0 differ from -1 by
                    // more than 0.0001; e.g. AsC = -1.00005 gives |-0.00005| < 0.0001, so that
                    // failure is ignored.
                    if (Math.Abs(m_excPositionDictionary[excelKeys[0]].AsC + 1.0) > 0.0001
                        & Math.Abs(m_excPositionDictionary[excelKeys[0]].u0 + 1.0) > 0.0001
                        )
                    {
                        assertExceptions.Add(e);
                        Console.WriteLine("Assert failed on {0}:\\t{1}", key, e.Message);
                    }
                }
                finally
                {
                    // Entries leave both dictionaries whatever happened above, so the final count
                    // checks pass only if every tree position name appears among the workbook
                    // keys.
                    if (m_hdbPositionDictionary.ContainsKey(key))
                        m_hdbPositionDictionary.Remove(key);

                    if (m_excPositionDictionary.ContainsKey(key))
                        m_excPositionDictionary.Remove(key);

                    excelKeys.RemoveAt(0);
                }
            }

            // The summary is written only when at least one deviation was logged.
            if (File.Exists(LOG_PATH))
            {
                ListSkippedPositions();
            }

            // Both checks fail if a name exists in only one source, since the loop removes only
            // names that come from the workbook.
            Assert.AreEqual(0, m_excPositionDictionary.Keys.Count, "remaining excel positions");
            Assert.AreEqual(0, m_hdbPositionDictionary.Keys.Count, "remaining hdb positions");
            // Property deviations are logged rather than thrown, so this check on the log file is
            // what turns them into a test failure.
            Assert.IsFalse(File.Exists(LOG_PATH), string.Format("Fehler in der Datei: \"{0}\" dokumentiert.", LOG_PATH));
            Assert.IsFalse(assertExceptions.Count > 0, "Test failed");

            // Reached only when every assertion above passes, because a failing Assert throws.
            LatticeGirderArrangementStrategyCase9.default_nom_cr = 0;
        }

        /// <summary>
        /// Loads the root from fileName only when it is non-empty, then flattens the tree into the
        /// dictionary. Each item is cast to HDBPosition in the foreach, so an item of another
        /// IBasePosition type throws InvalidCastException, and Add throws ArgumentException on a
        /// duplicate name.
        /// </summary>
        protected static void loadHDBPositions(string fileName)
        {
            var rootElement = ProFi.Project.ApplicationServices.getSingletonService<ProFi.Contracts.IDataElementService>().Root;
            if (!string.IsNullOrEmpty(fileName))
            {
                rootElement.Load(fileName);
            }
            var positions = getPositions(rootElement.RootComponent);
            m_hdbPositionDictionary.Clear();
            foreach (ProFi.Project.HDBPosition position in positions)
            {
                m_hdbPositionDictionary.Add(position.Name, position);
            }
        }

        /// <summary>
        /// Reads the rows through a factory bounded by the generator's row range and stores the
        /// factory's list of non-calculable numbers for GetCalculationExceptionIDs and the summary;
        /// Add throws on a duplicate row name.
        /// </summary>
        protected static void loadExcPositions(string fileName)
        {
            var excelPositionFactory = new ExcelPositionFactory()
            {
                FirstDataRowNumber = ExcelDataRootGenerator.FirstDataRowNumber,
                LastDataRowNumber = ExcelDataRootGenerator.LastDataRowNumber
            };
            IList<ExcelPosition> excelPositions = excelPositionFactory.LoadFile(fileName);
            NoCalculationNumbersFormExcel = excelPositionFactory.NoCalculationNumbers;
            m_excPositionDictionary.Clear();
            foreach (ExcelPosition position in excelPositions)
            {
                m_excPositionDictionary.Add(position.Name, position);
            }
        }

        /// <summary>
        /// Depth-first walk that keeps list order: positions are collected without being descended
        /// into, nested components are searched recursively, other items are ignored, and a null
        /// component gives an empty list.
        /// </summary>
        private static IList<ProFi.Contracts.IBasePosition> getPositions(SellaVia.Data.StructureComponent component)
        {
            List<ProFi.Contracts.IBasePosition> list = new List<ProFi.Contracts.IBasePosition>();
            if (component != null)
            {
                foreach (object item in component.List)
                {
                    if (item is ProFi.Contracts.IBasePosition)
                    {
                        list.Add((ProFi.Contracts.IBasePosition)item);
                    }
                    else if (item is SellaVia.Data.StructureComponent)
                    {
                        list.AddRange(getPositions((SellaVia.Data.StructureComponent)item));
                    }
                }
            }
            return list;
        }

        /// <summary>
        /// Filled by loadExcPositions from the workbook; the summary counts these as the rows
        /// skipped because the "Bewehrung" column holds "#WERT!".
        /// </summary>
        private static List<int> NoCalculationNumbersFormExcel;

        /// <summary>
        /// Union with an empty list removes duplicates, and OrderBy sorts ascending, e.g. {7, 3, 7}
        /// gives [3, 7]; the method is virtual, so a subclass can put more numbers into the skip
        /// list and the summary.
        /// </summary>
        protected virtual List<int> GetCalculationExceptionIDs()
        {
            return (
                new List<int>()
                )
                .Union(
                    NoCalculationNumbersFormExcel
                    )
                .OrderBy(n => n)
                .ToList();
        }

        /// <summary>
        /// Makes the position the active model, runs the calculation, and picks the result object.
        /// It then builds the list of property names to exclude, keeps only properties of
        /// comparable types, and compares each remaining one with the workbook row.
        /// </summary>
        private void Compare(ProFi.Contracts.IBasePosition position, ExcelPosition excelPosition)
        {
            ViewController.Model = (SellaVia.Common.IModel)position;
            CalculationService.Start();
            // The strategy is either a CalculationEU itself or, failing that, must be a
            // MultipleCalculation whose DynamicCalculation is the object compared.
            var calc = CalculationService.PririraCalculationStrategy as CalculationEU;
            if (calc == null)
                calc = ((MultipleCalculation)CalculationService.PririraCalculationStrategy).DynamicCalculation as CalculationEU;

            // Reflection runs on the runtime type, so public properties of derived calculation
            // classes are compared too.
            List<System.Reflection.PropertyInfo> properties = new List<System.Reflection.PropertyInfo>(calc.GetType().GetProperties());
            // Names excluded from every comparison; List.Contains matches them case-sensitively
            // against property names.
            List<string> exceptionList = new List<string>();
            exceptionList.Add("GirdersCount");
            exceptionList.Add("StrategyModel");
            exceptionList.Add("DesignCode");
            exceptionList.Add("GeoCase");
            exceptionList.Add("HasOpenings");
            exceptionList.Add("Openings");
            exceptionList.Add("PositionOfEdge");
            exceptionList.Add("LatticeGirderDirection");
            exceptionList.Add("JointParallelToFDB");
            exceptionList.Add("JointPerpendicularToFDB");
            exceptionList.Add("DistanceBesideColumn");
            exceptionList.Add("DistanceToFaceOfColumn");
            exceptionList.Add("IsVerificationOfShearAtTheInterface");
            exceptionList.Add("SlabType");
            exceptionList.Add("p");
            exceptionList.Add("Beta");
            exceptionList.Add("DIN4149");
            exceptionList.Add("latticeGirderArrangementStrategy");
            exceptionList.Add("aIsBladeColumn");
            exceptionList.Add("bIsBladeColumn");
            exceptionList.Add("IsBladeColumn");
            exceptionList.Add("a1");
            exceptionList.Add("b1");
            exceptionList.Add("fck");
            exceptionList.Add("fcd");
            exceptionList.Add("fyk");
            exceptionList.Add("fyk_FDBII");
            exceptionList.Add("max_roh");
            exceptionList.Add("ucrit");
            exceptionList.Add("vRdc_m_crit");
            exceptionList.Add("vRdc_m_a");
            exceptionList.Add("min_vRdc_m_crit");
            exceptionList.Add("min_vRdc_m_a");
            exceptionList.Add("VRdc_max");
            exceptionList.Add("CRdc_a");
            exceptionList.Add("PerimeterType");
            exceptionList.Add("InnerPerimeterType");
            exceptionList.Add("OuterPerimeterType");
            exceptionList.Add("eta");
            exceptionList.Add("AsReq");
            exceptionList.Add("As_Req");
            exceptionList.Add("AsReqUaDelta1cm");
            exceptionList.Add("CircularRingWidths");
            exceptionList.Add("Arrangement");
            exceptionList.Add("DirectionOfLoad");
            exceptionList.Add("UpperLoopOfDiagonals");
            exceptionList.Add("MaxLatticeGirderLength");
            exceptionList.Add("ls_prov");
            exceptionList.Add("ErrorID");
            exceptionList.Add("IsReinforcementRequired");
            exceptionList.Add("VEd_x_BetaFactor");
            exceptionList.Add("LoadIncreaseResults");
            exceptionList.Add("d_crit");
            exceptionList.Add("InnerPerimeter");
            exceptionList.Add("OuterPerimeter");
            exceptionList.Add("kappa");
            exceptionList.Add("VRdmax_u0_Formula");
            exceptionList.Add("BetaRed");
            exceptionList.Add("MaxRho");
            exceptionList.Add("Rho");
            exceptionList.Add("ACrit");
            exceptionList.Add("CRdc_VRdMax");
            exceptionList.Add("VRdcAddDeltaVEd");
            exceptionList.Add("ls_ACrit");
            exceptionList.Add("ucrit_ls_ACrit");
            exceptionList.Add("vRdc1_m2");
            exceptionList.Add("vmin_Factor");
            exceptionList.Add("vmin_m2");
            exceptionList.Add("Acrit_lsw");
            exceptionList.Add("VRdc_a");
            exceptionList.Add("VRdc_aAddDeltaVEd");
            exceptionList.Add("vRdc_a_m2");
            exceptionList.Add("vmin_a_m2");
            exceptionList.Add("LsAvailable");
            exceptionList.Add("LsReq");
            exceptionList.Add("UAvailable");
            exceptionList.Add("UReq");
            exceptionList.Add("VEdM");
            exceptionList.Add("VRdCtM");
            exceptionList.Add("BoundProofIsSuccess");
            exceptionList.Add("Product");
            exceptionList.Add("Status");
            exceptionList.Add("IsDataWritingBack");
            exceptionList.Add("IsRepeated");
            exceptionList.Add("RhoProvider");
            exceptionList.Add("IsOk");
            exceptionList.Add("ErrorCode");
            exceptionList.Add("IsEdgeDown");
            exceptionList.Add("IsEdgeLeft");
            exceptionList.Add("IsEdgeRight");
            exceptionList.Add("IsEdgeUp");
            exceptionList.Add("ReqRohBondProof15d");
            exceptionList.Add("minRohDIN4149");
            exceptionList.Add("vorhRohDIN4149");
            exceptionList.Add("VRdcMaxPreFactor");
            exceptionList.Add("IsManualInputMaxGirdBesidesCount");
            exceptionList.Add("IsManualInputMaxGirdFrontCount");
            exceptionList.Add("MaxGirdBesidesCount");
            exceptionList.Add("MaxGirdFrontCount");
            exceptionList.Add("BoundProofLatticeGirderAgainstShearSummary");
            exceptionList.Add("ArrangeFdbIIConstructively");
            exceptionList.Add("MinLatticeGirderLength");
            exceptionList.Add("JointWidth");
            exceptionList.Add("l_bar_x");
            exceptionList.Add("l_bar_y");
            exceptionList.Add("l_bar_x_Formula");
            exceptionList.Add("l_bar_y_Formula");
            exceptionList.Add("l_bar_x_Slablength");
            exceptionList.Add("l_bar_y_Slablength");
            exceptionList.Add("l_bar_x_Slablength_Formula");
            exceptionList.Add("l_bar_y_Slablength_Formula");
            exceptionList.Add("ElementStaggering");
            exceptionList.Add("DiameterTransverseReinforcement");
            exceptionList.Add("DiameterLongitudinalReinforcement");
            exceptionList.Add("LatticeGirderHeightsFreely");
            exceptionList.Add("VRdc_out_fat");
            exceptionList.Add("IsSimultaneouslyStaticAndFatigueLoading");
            exceptionList.Add("IsSkipBoundproofErrors");
            exceptionList.Add("lout");
            exceptionList.Add("lcrit");
            exceptionList.Add("BetaRedEQBeta");
            exceptionList.Add("ParallelAligned");

            // In this test Compare is only called for fatigue rows, so the else branch applies;
            // the first branch serves rows that are not fatigue designs.
            if (!excelPosition.IsFatigueDesign)
            {
                exceptionList.Add("IsFatigueDesign");
                exceptionList.Add("Min_VEd_fat");
                exceptionList.Add("Max_VEd_fat");
                exceptionList.Add("NumberOfLoadCycles");
                exceptionList.Add("Is_As_necessary_fat");
                exceptionList.Add("k_Fat_VRdc");
                exceptionList.Add("beta_x_max_Ved_Div_VRdc");
                exceptionList.Add("k_Add_045_x_beta_x_minVed_Div_VRdc");
                exceptionList.Add("k_Fat_VRdmax");
                exceptionList.Add("beta_x_max_Ved_Div_VRdmax");
                exceptionList.Add("k_Add_045_x_beta_x_minVed_Div_VRdmax");
                exceptionList.Add("k_Fat_VRdc_out");
                exceptionList.Add("betaRed_x_max_Ved_Div_VRdc_out");
                exceptionList.Add("k_Add_045_x_betaRed_x_minVed_Div_VRdc_out");
                exceptionList.Add("Is_VRdmaxFatGreaterAllowed");
                exceptionList.Add("Gamma_fat");
                exceptionList.Add("Delta_Sk");
                exceptionList.Add("DeltaSigmaRsk");
                exceptionList.Add("As_req_fat");
                }
            else
            {
                exceptionList.Add("IsFatigueDesign");
                // NumberOfLoadCycles is compared only for the Case1_1Directions loading case and
                // excluded for every other case.
                if (((ProFi.Project.HDBPosition)position).Pririra.FatigueDesign.DesignCase != ProFi.Contracts.EFatigueLoadingCase.Case1_1Directions)
                {
                    exceptionList.Add("NumberOfLoadCycles");
                }
                exceptionList.Add("Is_As_necessary_fat");
                exceptionList.Add("k_Fat_VRdc_out");
                exceptionList.Add("Is_VRdmaxFatGreaterAllowed");
                exceptionList.Add("DeltaSigmaRsk");
            }

            // Extra exclusions by unit case: 5, 6 and 7 drop b; 8 drops u0, a and b; 9 drops u0
            // and b; any other case adds nothing.
            switch (position.Common.UnitCase)
            {
                case 5:
                case 6:
                case 7:
                    exceptionList.Add("b");
                    break;
                case 8:
                    exceptionList.Add("u0");
                    exceptionList.Add("a");
                    exceptionList.Add("b");
                    break;
                case 9:
                    exceptionList.Add("u0");
                    exceptionList.Add("b");
                    break;
                default:
                    break;
            }

            // If the calculation has no Is_As_necessary property, both flags stay true, so the
            // requirement values below are compared.
            var @as_necessary = properties.Where(pet => pet.Name == "Is_As_necessary").FirstOrDefault();
            bool isExcelNecessary = true;
            bool isHdbNecessary = true;
            if (@as_necessary != null)
            {
                isHdbNecessary = (bool)@as_necessary.GetValue(calc, null);
                isExcelNecessary = (bool)excelPosition.GetType().GetProperty(@as_necessary.Name).GetValue(excelPosition, null);
            }

            // An AsC of -1 in the row takes AsC and the two l_bar values out of the comparison; a
            // name listed twice has no further effect.
            if (Math.Abs(excelPosition.AsC + 1.0) < 0.0001)
            {
                exceptionList.Add("AsC");
                exceptionList.Add("l_bar_x");
                exceptionList.Add("l_bar_y");
            }

            // Requirement and fatigue-requirement values are skipped only when both sides report
            // that no reinforcement is needed; if either side says it is needed, they are
            // compared.
            if (!(isHdbNecessary) && !(isExcelNecessary))
            {
                exceptionList.Add("As_Req");
                exceptionList.Add("ua_req");
                exceptionList.Add("ls_req");
                exceptionList.Add("BetaRed_req");
                exceptionList.Add("k_Fat_VRdmax");
                exceptionList.Add("beta_x_max_Ved_Div_VRdmax");
                exceptionList.Add("k_Add_045_x_beta_x_minVed_Div_VRdmax");
                exceptionList.Add("k_Fat_VRdc_out");
                exceptionList.Add("betaRed_x_max_Ved_Div_VRdc_out");
                exceptionList.Add("k_Add_045_x_betaRed_x_minVed_Div_VRdc_out");
                exceptionList.Add("Gamma_fat");
                exceptionList.Add("As_req_fat");
                }

            // Without verification of shear, the bond-proof ring list and l_sw_BondProof are not
            // compared.
            if (!((ProFi.Project.HDBPosition)position).Pririra.VerificationOfShear)
            {
                exceptionList.Add("BoundProofList");
                exceptionList.Add("l_sw_BondProof");
            }

            // Keeps only properties whose type is exactly bool, double, int, string, List<double>
            // or IList<IBondProofValues>. RemoveAt with i-- makes the loop's i++ land on the same
            // index again, e.g. removing at 3 sets i to 2, and the next pass checks the element
            // that moved into slot 3.
            for (int i = 0; i <= properties.Count - 1; i++)
            {
                if (i == properties.Count) { break; }
                System.Reflection.PropertyInfo property = properties[i];
                if (property.PropertyType != typeof(bool)
                    && property.PropertyType != typeof(double)
                    && property.PropertyType != typeof(int)
                    && property.PropertyType != typeof(string)
                    && property.PropertyType != typeof(List<double>)
                    && property.PropertyType != typeof(IList<ProFi.Contracts.IBondProofValues>)
                    )
                {
                    properties.RemoveAt(i--);
                }
            }

            // Each remaining property not in the exclusion list is compared, with the row name as
            // the message prefix.
            foreach (System.Reflection.PropertyInfo property in properties)
            {
                if (!(exceptionList.Contains(property.Name)))
                {
                    Compare(calc, excelPosition, property, string.Format("{0}", excelPosition.Name));
                }
            }
        }

        /// <summary>
        /// Compares one property. Doubles use a per-property tolerance, lists of doubles are
        /// compared element by element, BoundProofList is compared ring by ring, and other values
        /// through Assert.AreEqual. Every exception is caught here and never rethrown; it is
        /// appended to the log only when the calculation status is OK and the row's u0 differs from
        /// -1, otherwise it is dropped.
        /// </summary>
        private void Compare(object hdb, ExcelPosition exc, System.Reflection.PropertyInfo property, string fqpn)
        {
            System.Reflection.PropertyInfo exc_property = exc.GetType().GetProperty(property.Name);
            try
            {
                // A property missing on ExcelPosition fails this assertion and is logged like any
                // value deviation.
                Assert.IsNotNull(exc_property, string.Format("{0} not found on ExcelPosition. HDB-Value: {1}", property.Name, property.GetValue(hdb, null)));
                if (property.PropertyType == typeof(double))
                {
                    double lhsVal = (double)(property.GetValue(hdb, null));
                    double rhsVal = (double)(exc_property.GetValue(exc, null));
                    // The tolerance comes from the row, by property name and expected value.
                    double delta = exc.getDelta(property.Name, rhsVal);
                    Assert.AreEqual(rhsVal, lhsVal, delta, string.Format("{0}.{1}", fqpn, property.Name));
                }
                else if (property.PropertyType == typeof(List<double>))
                {
                    List<double> lhsVals = (List<double>)(property.GetValue(hdb, null));
                    List<double> rhsVals = (List<double>)(exc_property.GetValue(exc, null));
                    // Only the common length is compared, e.g. 5 calculated against 3 expected
                    // values checks indices 0 to 2; extra elements on either side are ignored.
                    for (int i = 0; i < Math.Min(lhsVals.Count, rhsVals.Count); i++)
                    {
                        double delta = exc.getDelta(property.Name, rhsVals[i]);
                        Assert.AreEqual(rhsVals[i], lhsVals[i], delta, string.Format("{0}.{1}({2})", fqpn, property.Name, exc.IndexName(property.Name, i)));
                    }
                }
                else if (property.Name == "BoundProofList")
                {
                    IList<ProFi.Contracts.IBondProofValues> lhsVals = (IList<ProFi.Contracts.IBondProofValues>)(property.GetValue(hdb, null));
                    IList<ProFi.Contracts.IBondProofValues> rhsVals = (IList<ProFi.Contracts.IBondProofValues>)(exc_property.GetValue(exc, null));
                    CompareBoundProofList(exc, lhsVals, rhsVals, fqpn, property.Name);
                }
                else
                {
                    // Any other kept type (bool, int, string) goes through Assert.AreEqual(object,
                    // object), which compares with Equals.
                    Assert.AreEqual(exc_property.GetValue(exc, null), property.GetValue(hdb, null), string.Format("{0}.{1}", fqpn, property.Name));
                }
            }
            catch (Exception e)
            {
                // The status checked here comes from the CalculationEU strategy itself or, failing
                // that, from the StaticCalculation of the multiple-calculation strategy.
                var calculationEu = CalculationService.PririraCalculationStrategy as CalculationEU;
                if (calculationEu == null)
                    calculationEu = ((Pririra.Calculation.Contracts.IDesignCodeMultipleCalculation)CalculationService.PririraCalculationStrategy).StaticCalculation as CalculationEU;
                // errorCount rises once for each line written, so it matches the number of logged
                // deviations.
                if (calculationEu.Status.OK && Math.Abs(exc.u0 + 1.0) > 0.0001
                    )
                {
                    // File.AppendText creates the log on the first deviation; from then on its
                    // existence fails the test.
                    using (TextWriter writer = File.AppendText(LOG_PATH))
                    {
                        writer.WriteLine(MessageText(e.Message));
                        errorCount++;
                    }
                }
            }
        }

        /// <summary>
        /// Compares at most the first 8 rings of the calculated list, each of the 13 ring values in
        /// its own try block, so one mismatch does not hide the others. Values are converted to mm,
        /// MPa or mm2 before comparing with a tolerance of 0.01. The workbook list is indexed with
        /// the same i, so a shorter workbook list raises an index exception, which is logged like a
        /// mismatch.
        /// </summary>
        private void CompareBoundProofList(ExcelPosition exc, IList<ProFi.Contracts.IBondProofValues> hdb, IList<ProFi.Contracts.IBondProofValues> excel, string fqpn, string propertyName)
        {
            // Logs under the same OK-status and u0 rule as the single-property Compare. It assumes
            // the strategy is a MultipleCalculation: the first cast is direct, and if it fails,
            // the exception leaves the catch block that called it.
            Action<System.Exception> tryWrite = (e) =>
            {
                var calculationEu = ((MultipleCalculation)CalculationService.PririraCalculationStrategy).DynamicCalculation as CalculationEU;
                if (calculationEu == null)
                    calculationEu = ((Pririra.Calculation.Contracts.IDesignCodeMultipleCalculation)CalculationService.PririraCalculationStrategy).StaticCalculation as CalculationEU;

                if (calculationEu.Status.OK && Math.Abs(exc.u0 + 1.0) > 0.0001
                    )
                {
                    using (TextWriter writer = File.AppendText(LOG_PATH))
                    {
                        writer.WriteLine(MessageText(e.Message));
                        errorCount++;
                    }
                }
                return;
            };

            // The bound is the calculated ring count capped at 8, e.g. 11 rings gives i = 0 to 7
            // and 5 rings gives i = 0 to 4.
            for (int i = 0; i < Math.Min(hdb.Count, 8); i++)
            {
                try
                {
                    // Both values are read in millimetres, so quantities stored in different units
                    // still compare numerically.
                    Assert.AreEqual(excel[i].z.get_Value(Linear.mm), hdb[i].z.get_Value(Linear.mm), 0.01, string.Format("{0}.{1}[{2}. Ring].z", fqpn, propertyName, i + 1));
                }
                catch (Exception e)
                {
                    tryWrite(e);
                }
                try
                {
                    Assert.AreEqual(excel[i].vRd_c.get_Value(Distributedload.MPa), hdb[i].vRd_c.get_Value(Distributedload.MPa), 0.01, string.Format("{0}.{1}[{2}. Ring].vRd,c", fqpn, propertyName, i + 1));
                }
                catch (Exception e)
                {
                    tryWrite(e);
                }
                try
                {
                    Assert.AreEqual(excel[i].vRd_sy_MT.get_Value(Distributedload.MPa), hdb[i].vRd_sy_MT.get_Value(Distributedload.MPa), 0.01, string.Format("{0}.{1}[{2}. Ring].v_Rd,sy,MT", fqpn, propertyName, i + 1));
                }
                catch (Exception e)
                {
                    tryWrite(e);
                }
                try
                {
                    Assert.AreEqual(excel[i].lu.get_Value(Linear.mm), hdb[i].lu.get_Value(Linear.mm), 0.01, string.Format("{0}.{1}[{2}. Ring].lu", fqpn, propertyName, i + 1));
                }
                catch (Exception e)
                {
                    tryWrite(e);
                }
                try
                {
                    Assert.AreEqual(excel[i].u.get_Value(Linear.mm), hdb[i].u.get_Value(Linear.mm), 0.01, string.Format("{0}.{1}[{2}. Ring].u", fqpn, propertyName, i + 1));
                }
                catch (Exception e)
                {
                    tryWrite(e);
                }
                try
                {
                    Assert.AreEqual(excel[i].Au.get_Value(Surface.mm2), hdb[i].Au.get_Value(Surface.mm2), 0.01, string.Format("{0}.{1}[{2}. Ring].Au", fqpn, propertyName, i + 1));
                }
                catch (Exception e)
                {
                    tryWrite(e);
                }
                try
                {
                    Assert.AreEqual(excel[i].ved.get_Value(Distributedload.MPa), hdb[i].ved.get_Value(Distributedload.MPa), 0.01, string.Format("{0}.{1}[{2}. Ring].v_Ed", fqpn, propertyName, i + 1));
                }
                catch (Exception e)
                {
                    tryWrite(e);
                }
                try
                {
                    // The fatigue-specific values need both ring objects to be fatigue types; the
                    // as-casts give null otherwise, and the resulting NullReferenceException is
                    // caught and logged.
                    Assert.AreEqual((excel[i] as ExcelBondProofValues_FatigueDesign).beta_x_Vedfat_Div_uz_Div_VRdimax.get_Value(Distributedload.MPa),
                                    (hdb[i] as ProFi.Contracts.IBondProofValues_FatigueDesign).beta_x_Vedfat_Div_uz_Div_VRdimax.get_Value(Distributedload.MPa), 0.01,
                        string.Format("{0}.{1}[{2}. Ring].BetaRed*max ved*gammaFat / VRd,max", fqpn, propertyName, i + 1));
                }
                catch (Exception e)
                {
                    tryWrite(e);
                }

                try
                {
                    Assert.AreEqual((excel[i] as ExcelBondProofValues_FatigueDesign).k_Add_045_x_beta_x_minVedfat_Div_uz_Div_VRdimax.get_Value(Distributedload.MPa),
                                    (hdb[i] as ProFi.Contracts.IBondProofValues_FatigueDesign).k_Add_045_x_beta_x_minVedfat_Div_uz_Div_VRdimax.get_Value(Distributedload.MPa), 0.01,
                        string.Format("{0}.{1}[{2}. Ring].BetaRed*max ved*gammaFat / VRd,max", fqpn, propertyName, i + 1));
                }
                catch (Exception e)
                {
                    tryWrite(e);
                }

                try
                {
                    // Utilisation is a plain number, compared without unit conversion but with the
                    // same 0.01 tolerance.
                    Assert.AreEqual((excel[i] as ExcelBondProofValues_FatigueDesign).utilisation_VRdimax,
                                    (hdb[i] as ProFi.Contracts.IBondProofValues_FatigueDesign).utilisation_VRdimax, 0.01,
                        string.Format("{0}.{1}[{2}. Ring].Ausnutzung fat", fqpn, propertyName, i + 1));
                }
                catch (Exception e)
                {
                    tryWrite(e);
                }

                try
                {
                    Assert.AreEqual(excel[i].vRd_sy_HDB.get_Value(Distributedload.MPa), hdb[i].vRd_sy_HDB.get_Value(Distributedload.MPa), 0.01, string.Format("{0}.{1}[{2}. Ring].v_Rd,sy,FDBII", fqpn, propertyName, i + 1));
                }
                catch (Exception e)
                {
                    tryWrite(e);
                }

                try
                {
                    Assert.AreEqual(excel[i].req_vRd_sy_ZT.get_Value(Distributedload.MPa), hdb[i].req_vRd_sy_ZT.get_Value(Distributedload.MPa), 0.01, string.Format("{0}.{1}[{2}. Ring].v_Rd,sy,ZT", fqpn, propertyName, i + 1));
                }
                catch (Exception e)
                {
                    tryWrite(e);
                }

                try
                {
                    Assert.AreEqual(excel[i].req_Distance_ZT.get_Value(Linear.mm), hdb[i].req_Distance_ZT.get_Value(Linear.mm), 0.01, string.Format("{0}.{1}[{2}. Ring].s_GT", fqpn, propertyName, i + 1));
                }
                catch (Exception e)
                {
                    tryWrite(e);
                }
            }
        }

        /// <summary>
        /// Prints each value of EColumnIndex as its integer right-aligned to width 3, two spaces
        /// and its name, e.g. "  5  Name".
        /// </summary>
        private void ListEColumnIndex()
        {
            foreach (int idx in (int[])Enum.GetValues(typeof(EColumnIndex)))
            {
                Console.WriteLine("{0,3}  {1}", idx, (EColumnIndex)idx);
            }
        }

        /// <summary>
        /// Appends to the summary file the run's counts, a pointer to the deviation log, the number
        /// of rows the workbook marked as non-calculable, and the sorted skip list. Rows left out
        /// because they are outside the range or not fatigue designs are not listed.
        /// </summary>
        private void ListSkippedPositions()
        {
            using (TextWriter writer = File.AppendText(LOG_PATH_SkippedPositions))
            {
                // Placeholder {3} comes first in the text, e.g. calculationCount 40, range 1 to
                // 120 and errorCount 3 give "40 Berechnungen von Position 1 bis Position 120.
                // Dabei sind 3 Abweichungen aufgetreten."
                writer.WriteLine(
                              string.Format("{3} Berechnungen von Position {0} bis Position {1}. Dabei sind {2} Abweichungen aufgetreten."
                                                ,startBspNr, endBspNr, errorCount, calculationCount
                                            )
                    );
                if (File.Exists(LOG_PATH))
                {
                    writer.WriteLine(
                              string.Format("Die Abweichungen sind in der Datei \"{0}\" protokolliert."
                                                , new FileInfo(LOG_PATH).Name
                                            )
                    );
                }
                writer.WriteLine();
                writer.WriteLine(string.Format(@"Es wurden {0} Positionen übersprungen, weil die Spalte ""Bewehrung"" den Eintrag ""#WERT!"" enthält.", NoCalculationNumbersFormExcel.Count));
                // Uses the same virtual method as the test, so numbers a subclass adds are also
                // listed here.
                var skippedPositions = GetCalculationExceptionIDs();
                if (skippedPositions.Count > 0)
                {
                    writer.WriteLine();
                    writer.WriteLine("Folgende Positionen wurden übersprungen:");
                    skippedPositions.ForEach(n => writer.WriteLine(n));
                }
            }
        }

    }
}
