/*
 * Checks the results of the application's EU calculation against expected values from an Excel
 * workbook, one position at a time. The static constructor picks the workbook and its row range
 * and deletes old desktop logs. ClassInit converts the workbook into an .hdb structure, saves it,
 * and fills two static dictionaries keyed by position name: one with HDB positions from the
 * in-memory data root, one with Excel positions. Compare_ETA_SWE works through the Excel keys,
 * runs the calculation for each matching HDB position and compares its public properties by
 * reflection, leaving out a list of excluded names. Each deviation is appended to a log file, and
 * the test fails if that log exists at the end.
 */
using Pririra.Calculation.Contracts;
using Pririra.Calculation.ETA;
using Pririra.Contracts;
using SellaVia.Common;
using SellaVia.Data;
using ProFi.Contracts;
using ProFi.Project;
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Reflection;
using System.Linq;
using System.Windows.Forms;
using Microsoft.VisualStudio.TestTools.UnitTesting;
using SellaVia.Measurement;

namespace Pririra.ExcelUnitTests.ETA_SWE
{
    /// <summary>
    ///Dies ist eine Klasse für ExcelTest und soll
    ///alle ExcelTest-Komponententests enthalten.
    ///</summary>
    [TestClass()]
    public class ExcelTest : ExcelTestBase
    {
        #region static member

        /// <summary>
        /// Runs once before the type is first used, so the workbook name, row range and log paths
        /// are set before ClassInit reads them.
        /// </summary>
        static ExcelTest()
        {
            // Only the bare file name; ClassInit combines it with UnitTestProperties.Directory and
            // the "ExcelTests" subfolder.
            XlsFileName = "FDB_II_EU_EUR_Unit_Tests.xlsm";
            ExcelDataRootGenerator = new ExcelDataRootGenerator();
            ExcelDataRootGenerator.DesignCode = "ETASWE";
            // Rows 9 to 1987 are read twice, by the generator and by the ExcelPositionFactory in
            // loadExcPositions, so both readings cover the same rows.
            ExcelDataRootGenerator.FirstDataRowNumber = 9;
            ExcelDataRootGenerator.LastDataRowNumber = 1987;

            // Diese Datei wird zur Dokumentation und
            // geloggt und wird am Ende des Tests auf dem Desktop abgelegt.
            LOG_PATH = Path.Combine(Environment.GetFolderPath (Environment.SpecialFolder.DesktopDirectory), "ExcelTest.FDB II-SWE (statisch).txt");
            // Second desktop file, used only for the run summary that ListSkippedPositions writes.
            LOG_PATH_SkippedPositions = Path.Combine(Environment.GetFolderPath (Environment.SpecialFolder.DesktopDirectory), "ExcelTest.FDB II-SWE (statisch) (übersprungene Positionen).txt");


            //delete log file
            File.Delete(LOG_PATH);
            // File.Delete does not throw when the file is absent. Deleting here matters because
            // later writes only append, and Compare_ETA_SWE fails as soon as LOG_PATH exists.
            File.Delete(LOG_PATH_SkippedPositions);
        }

        /// <summary>
        /// Workbook file name without a directory, set by the static constructor.
        /// </summary>
        public static string XlsFileName { get; set; }

        /// <summary>
        /// Shared generator that turns the workbook rows into HDB positions; its row range is
        /// reused when the Excel positions are read.
        /// </summary>
        public static ExcelDataRootGenerator ExcelDataRootGenerator { get; set; }

        #endregion

        /// <summary>
        /// Backing field for TestContext, which the test framework assigns.
        /// </summary>
        private TestContext m_testContextInstance;

        /// <summary>
        /// Ruft den Textkontext mit Informationen
        /// über den aktuellen Testlauf auf bzw. legt diesen fest.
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
        /// HDB positions keyed by Name. Compare_ETA_SWE removes each entry it visits, so entries
        /// left afterwards have no matching Excel key.
        /// </summary>
        protected static Dictionary<string, IBasePosition> m_hdbPositionDictionary;

        /// <summary>
        /// Excel positions keyed by Name. The names must match the HDB keys, because the same key
        /// is used to look up both dictionaries.
        /// </summary>
        protected static Dictionary<string, ExcelPosition> m_excPositionDictionary;

        #region services

        /// <summary>
        /// This and the other service properties are fetched from ApplicationServices before each
        /// test in MyTestInitialize.
        /// </summary>
        public ProFi.Contracts.IViewController ViewController { get; set; }

        /// <summary>
        /// Runs the calculation for the position set as the view model; Compare reads its result
        /// from PririraCalculationStrategy.
        /// </summary>
        public ICalculationService CalculationService { get; set; }

        /// <summary>
        /// Cast to IRequesting in Compare_ETA_SWE so calculation_Requesting can answer questions
        /// raised during a calculation.
        /// </summary>
        public IRequestService Request { get; set; }

        public IOptionsService OptionsService { get; set; }

        #endregion

        #region methods

        #region static methods

        /// <summary>
        /// Writes the static field productName of Application through reflection. For a static
        /// field SetValue ignores its target argument, so passing Application.ProductName has no
        /// effect on the result.
        /// </summary>
        [ClassInitialize()]
        #pragma warning disable S927 // Parameter names should match base declaration and other partial definitions
        public static void ClassInit(TestContext testContext)
        {
            ProgramProperties.UseOldBoundProofData = false;
            // so laden wie beim Produktivbetrieb
            Type applicationType = typeof(Application);
            FieldInfo productNameInfo = applicationType.GetField("productName", BindingFlags.Static | BindingFlags.Public | BindingFlags.NonPublic);
            productNameInfo.SetValue(Application.ProductName, "HDB");
            FieldInfo productVersionInfo = applicationType.GetField("productVersion", BindingFlags.Static | BindingFlags.Public | BindingFlags.NonPublic);

            // The dictionaries are created only inside this branch, so without a test context they
            // stay null.
            if (testContext != null)
            {
                string testDirectory = UnitTestProperties.Directory;

                m_hdbPositionDictionary = new Dictionary<string, IBasePosition>();
                m_excPositionDictionary = new Dictionary<string, ExcelPosition>();

                // The position tag is set before the generator runs, so the generated structure is
                // built with it.
                SellaVia.Data.StructurePosition.PositionTag = "HDB_CALCULATION";

                string xlsFileName = Path.Combine(UnitTestProperties.Directory, "ExcelTests", XlsFileName);
                // If the workbook is missing, nothing is loaded and both dictionaries stay empty.
                if (File.Exists(Path.Combine(testDirectory, xlsFileName)))
                {
                    // The data root is cleared first so that the saved .hdb file and the HDB
                    // dictionary hold only positions generated from this workbook.
                    ApplicationServices.getSingletonService<IDataElementService>().Root.Clear();
                    // Swaps the extension after the last dot, e.g. "FDB_II_EU_EUR_Unit_Tests.xlsm"
                    // becomes "FDB_II_EU_EUR_Unit_Tests.hdb".
                    string hdbFileName = xlsFileName.Substring(0, xlsFileName.LastIndexOf('.')) + ".hdb";
                    ExcelDataRootGenerator.SaveAsHDB(ApplicationServices.getSingletonService<IDataElementService>(), xlsFileName);
                    // The saved file is not read back: loadHDBPositions is called with an empty
                    // name, so it reads the root that is already in memory.
                    ApplicationServices.getSingletonService<IDataElementService>().Root.Save(Path.Combine(UnitTestProperties.Directory, hdbFileName));

                    //load files
                    ExcelTest.loadHDBPositions(string.Empty);

                    // Besides filling the Excel dictionary, this sets
                    // NoCalculationNumbersFormExcel, which GetCalculationExceptionIDs needs.
                    loadExcPositions(xlsFileName);
                }
            }
        }
#pragma warning restore S927 // Parameter names should match base declaration and other partial definitions

        /// <summary>
        /// Runs after all tests of the class; destroying ApplicationServices drops the services and
        /// the data root shared by the tests.
        /// </summary>
        [ClassCleanup()]
        public static void ClassInit()
        {
            ProgramProperties.UseOldBoundProofData = false;

            ApplicationServices.Destroy();
        }

        #endregion
       
        /// <summary>
        /// Runs before each test method and fetches fresh service references, since the services
        /// are not held statically.
        /// </summary>
        [TestInitialize()]
        public void MyTestInitialize()
        {
            this.ViewController = ApplicationServices.GetInstance().GetService<ProFi.Contracts.IViewController>();
            this.CalculationService = (ApplicationServices.GetInstance().GetService<ICalculationService>());
            this.Request = (IRequestService)ApplicationServices.GetInstance().GetService(typeof(IRequestService));
            // Refreshes the view controller before any position is assigned to it.
            this.ViewController.Refresh();

            // lizenz
            IPlusService plus = (IPlusService)ApplicationServices.GetInstance().GetService(typeof (IPlusService));
            // Unlocks the plus service with the value from Password.GetPassword and enables it.
            plus.WillUnlock(Password.GetPassword());
            plus.Enabled = true;
            Type plusType = plus.GetType();
            FieldInfo isErrorAsWarningInfo = plusType.GetField("isErrorAsWarning", BindingFlags.NonPublic | BindingFlags.Instance);
            // The private field isErrorAsWarning is set only if the runtime type has it; otherwise
            // this step is skipped.
            if (!(isErrorAsWarningInfo == null))
            {
                isErrorAsWarningInfo.SetValue(plus, true);
            }

            OptionsService = (IOptionsService)ApplicationServices.GetInstance().GetService(typeof (IOptionsService));
        }

        /// <summary>
        /// Holds the ID of the last request seen by calculation_Requesting.
        /// </summary>
        private string RequestingID;
        /// <summary>
        /// Event handler that answers questions raised during a calculation. A yes/no request gets
        /// the answer stored in YesNoAnswers under its ID, and an options request gets the first
        /// option whose ID equals OptionAnswer. Any other request, or one with no match, is left
        /// unanswered.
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
            }
            else if (e.Request is IOptionsRequest)
            {
                var req = (IOptionsRequest) e.Request;
                // Stops at the first option whose ID matches, so with duplicate IDs the earliest
                // one is chosen.
                for (int i = 0; i <= req.Options.Count - 1; i++)
                {
                    if (req.Options[i].ID == OptionAnswer)
                    {
                        req.Answer = req.Options[i];
                        return;
                    }
                }
            }
        }

        #region normal test methods

        /// <summary>
        /// ETA, FDB und FDB-II. Praxistest mit echten Abmessungen.
        /// </summary>
        [TestMethod]
        [TestCategory("FDB II - Exceltests")]
        public void Compare_ETA_SWE()
        {
            // Resets the deviation counter that ListSkippedPositions reports in its summary.
            this.errorCount = 0;
            ((IRequesting)Request).Requesting += calculation_Requesting;

            // Cleared before adding, because Dictionary.Add throws on a key that is already
            // present.
            YesNoAnswers.Clear();
            YesNoAnswers.Add("RohGreaterEqualMinRoh", ProFi.Contracts.YesNoRequest.Yes);
            YesNoAnswers.Add("VEdGreaterVRdmaxIncreaseRoh", ProFi.Contracts.YesNoRequest.Yes);
            YesNoAnswers.Add("ContinuousPerimeterIsNotPossible", ProFi.Contracts.YesNoRequest.Yes);
            YesNoAnswers.Add("ContinuousPerimeterIsPossible", ProFi.Contracts.YesNoRequest.Yes);
            YesNoAnswers.Add("BondProofLatticeGriderDistanceToSmallSwitchToFDBII", ProFi.Contracts.YesNoRequest.Yes);


            // Every options request raised during the run is answered with the option whose ID is
            // "Cancel", if it offers one.
            this.OptionAnswer = "Cancel";

            var exceptions = new List<AssertFailedException>();
            startBspNr = 1;
            // Last() needs at least one Excel position. The range runs from 1 to the number of the
            // last enumerated entry.
            endBspNr = m_excPositionDictionary.Last().Value.PositionNumber;
            var skipCalculationIDs = GetCalculationExceptionIDs();
            // A copy of the keys is iterated because the loop removes entries from the dictionary,
            // and that would break an enumeration over the live Keys collection.
            var m_excPositionKeys = new List<string>(m_excPositionDictionary.Keys);
            // Always processes the first remaining key and removes it in finally, so each key is
            // visited once, even when a comparison throws.
            while (m_excPositionKeys.Count > 0)
            {
                var key = m_excPositionKeys[0];
                // Counts every key, including positions that are out of range or in the skip list.
                calculationCount++;

                try
                {
                    var excelPosition = m_excPositionDictionary[m_excPositionKeys[0]];
                    // A key missing from the HDB dictionary throws KeyNotFoundException. This
                    // catch does not handle it, so after finally runs the test ends with that
                    // exception.
                    var hdbPosition = m_hdbPositionDictionary[key];
                    var bspNr = excelPosition.PositionNumber;
                    // For example, bspNr 5 with a range of 1 to 1979 and a skip list without 5 is
                    // compared; bspNr 5 is skipped if it is in the skip list.
                    if (bspNr >= startBspNr && bspNr <= endBspNr && !skipCalculationIDs.Contains(bspNr))
                    {
                        // Assertion failures inside the property comparison are caught there and
                        // written to the log, not passed up to this catch.
                        this.Compare(hdbPosition, excelPosition);
                    }
                }
                catch (AssertFailedException e)
                {
                    // A failure is recorded only when neither the Excel AsC nor u0 equals -1
                    // (tolerance 0.0001).
                    if (Math.Abs(m_excPositionDictionary[m_excPositionKeys[0]].AsC + 1) > 0.0001 & Math.Abs(m_excPositionDictionary[m_excPositionKeys[0]].u0 + 1) > 0.0001)
                    {
                        exceptions.Add(e);
                        Console.WriteLine("Assert failed on {0}:\\t{1}", key, e.Message);
                    }
                }
                finally
                {
                    // Both entries are removed, so that afterwards only HDB positions with no
                    // matching Excel key remain.
                    if (m_hdbPositionDictionary.ContainsKey(key))
                        m_hdbPositionDictionary.Remove(key);
                    if (m_excPositionDictionary.ContainsKey(key))
                        m_excPositionDictionary.Remove(key);

                    m_excPositionKeys.RemoveAt(0);
                }
            }

            // The summary file is written only when at least one deviation was logged.
            if (File.Exists(LOG_PATH))
            {
                ListSkippedPositions();
            }

            // Holds whenever the loop completes, since every Excel key is removed in finally.
            Assert.AreEqual(0, m_excPositionDictionary.Keys.Count, "remaining excel positions");
            // Fails if the HDB structure contains positions whose names are not among the Excel
            // keys.
            Assert.AreEqual(0, m_hdbPositionDictionary.Keys.Count, "remaining hdb positions");
            // Any deviation written to LOG_PATH fails the test; the message names the log file.
            Assert.IsFalse(File.Exists(LOG_PATH), string.Format("Fehler in der Datei: \"{0}\" dokumentiert.", LOG_PATH));
            Assert.IsFalse(exceptions.Count > 0, "Test failed");
            // Reached only when all assertions pass; resets a static value of
            // LatticeGirderArrangementStrategyCase9 to 0.0.
            LatticeGirderArrangementStrategyCase9.default_nom_cr = 0.0;
        }

        /// <summary>
        /// Virtual, so subclasses can add position numbers to skip. Union drops duplicates and the
        /// result is sorted; e.g. Excel numbers {12, 3, 12} give [3, 12]. It requires
        /// loadExcPositions to have set NoCalculationNumbersFormExcel.
        /// </summary>
        protected virtual List<int> GetCalculationExceptionIDs()
        {
            return new List<int>()
            {
            }.Union(NoCalculationNumbersFormExcel).OrderBy(n => n).ToList();
        }

        #endregion

        /// <summary>
        /// Laden der Positionen aus der hdb-Datei.
        /// </summary>
        protected static void loadHDBPositions(string fileName)
        {
            // With an empty or null fileName nothing is loaded from disk, and the positions are
            // read from the root as it is in memory.
            StructureData strucData = ApplicationServices.getSingletonService<IDataElementService>().Root;
            if (!string.IsNullOrEmpty(fileName))
            {
                strucData.Load(fileName);
            }

            // Flattens all nested components into one list of positions.
            IList<IBasePosition> hdbPositions = ExcelTest.getPositions(strucData.RootComponent);
            m_hdbPositionDictionary.Clear();
            // Each item is cast to HDBPosition, so a different IBasePosition implementation throws
            // InvalidCastException. A duplicate Name makes Add throw.
            foreach (ProFi.Project.HDBPosition hdbPosition in hdbPositions)
            {
                m_hdbPositionDictionary.Add(hdbPosition.Name, hdbPosition);
            }
        }

        /// <summary>
        /// Position numbers the factory reports as not calculable; they feed the skip list and the
        /// count in the summary.
        /// </summary>
        private static List<int> NoCalculationNumbersFormExcel;

        /// <summary>
        /// Laden der Positionen aus der Excel-Datei.
        /// </summary>
        protected static void loadExcPositions(string fileName)
        {
            // Uses the same row range as the generator, so the Excel positions match the generated
            // HDB positions.
            var excelPositionFactory = new ExcelPositionFactory()
            {                
                FirstDataRowNumber = ExcelDataRootGenerator.FirstDataRowNumber,
                LastDataRowNumber = ExcelDataRootGenerator.LastDataRowNumber,
            };

            IList<ExcelPosition> excelPositions = excelPositionFactory.LoadFile(fileName);
            NoCalculationNumbersFormExcel = excelPositionFactory.NoCalculationNumbers;

            m_excPositionDictionary.Clear();
            foreach (ExcelPosition excelPosition in excelPositions)
            {
                // Keyed by Name, the same key as the HDB dictionary. Add throws on a duplicate
                // name.
                m_excPositionDictionary.Add(excelPosition.Name, excelPosition);
            }
        }

        /// <summary>
        /// Auflisten aller IBasePositions.
        /// </summary>
        static IList<IBasePosition> getPositions(StructureComponent component)
        {
            // Walks the component tree depth first and keeps the order of the List. Positions are
            // added directly, nested components are searched recursively, and any other object is
            // ignored. A null component gives an empty list.
            List<IBasePosition> returnValue = new List<IBasePosition>();
            if (component != null)
            {
                foreach (object component_obj in component.List)
                {
                    if (component_obj is IBasePosition)
                    {
                        returnValue.Add((IBasePosition)component_obj);
                    }
                    else if (component_obj is StructureComponent)
                    {
                        returnValue.AddRange(ExcelTest.getPositions((StructureComponent)component_obj));
                    }
                }
            }
            return returnValue;
        }

        /// <summary>
        /// Vergleich von HDBCalc mit dem Excel-Dokument auf der Position position.
        /// </summary>
		/// <param name="position"></param>
		/// <param name="excelPosition"></param>
		private void Compare(IBasePosition position, ExcelPosition excelPosition)
        {
            // Assigning the position as the view model selects it, and Start then runs the
            // calculation on it.
            this.ViewController.Model = (SellaVia.Common.IModel)position;
            this.CalculationService.Start();

            // The EU calculation is either the strategy itself or the StaticCalculation of a
            // multiple-calculation strategy.
            CalculationEU hdbCalc = this.CalculationService.PririraCalculationStrategy as CalculationEU;
            if (hdbCalc == null)
            {
                hdbCalc = (this.CalculationService.PririraCalculationStrategy as IDesignCodeMultipleCalculation).StaticCalculation as CalculationEU;
            }
            // Every public property of the runtime type is a candidate; the steps below narrow the
            // set down.
            var properties = new List<PropertyInfo>(hdbCalc.GetType().GetProperties());
            // Names of properties that are never compared. Lookup uses List.Contains, which is
            // exact and case-sensitive.
            var fqpns = new List<string>();

            fqpns.Add("GirdersCount");
            fqpns.Add("StrategyModel");
            fqpns.Add("DesignCode");
            fqpns.Add("GeoCase");
            fqpns.Add("HasOpenings");
            fqpns.Add("Openings");
            fqpns.Add("PositionOfEdge");
            fqpns.Add("LatticeGirderDirection");
            fqpns.Add("JointParallelToFDB");
            fqpns.Add("JointPerpendicularToFDB");
            fqpns.Add("DistanceBesideColumn");
            fqpns.Add("DistanceToFaceOfColumn");
            fqpns.Add("IsVerificationOfShearAtTheInterface");
            fqpns.Add("SlabType");
            fqpns.Add("p");
            fqpns.Add("Beta");
            fqpns.Add("DIN4149");
            fqpns.Add("latticeGirderArrangementStrategy");

            fqpns.Add("aIsBladeColumn");
            fqpns.Add("bIsBladeColumn");
            fqpns.Add("IsBladeColumn");
            fqpns.Add("a1");
            fqpns.Add("b1");
            fqpns.Add("fck");
            fqpns.Add("fcd");
            fqpns.Add("fyk");
            fqpns.Add("fyk_FDBII");
            fqpns.Add("max_roh");
            fqpns.Add("ucrit");
            fqpns.Add("vRdc_m_crit");
            fqpns.Add("vRdc_m_a");
            fqpns.Add("min_vRdc_m_crit");
            fqpns.Add("min_vRdc_m_a");
            fqpns.Add("VRdc_max");
            fqpns.Add("CRdc_a");
            fqpns.Add("PerimeterType");
            fqpns.Add("InnerPerimeterType");
            fqpns.Add("OuterPerimeterType");
            fqpns.Add("eta");

            fqpns.Add("AsReq");
            fqpns.Add("AsReqUaDelta1cm");
            fqpns.Add("CircularRingWidths");
            fqpns.Add("Arrangement");
            fqpns.Add("DirectionOfLoad");

            fqpns.Add("UpperLoopOfDiagonals");
            fqpns.Add("MaxLatticeGirderLength");
            fqpns.Add("ls_prov");
            fqpns.Add("ErrorID");

            fqpns.Add("IsReinforcementRequired");
            fqpns.Add("VEd_x_BetaFactor");
            fqpns.Add("LoadIncreaseResults");
            fqpns.Add("d_crit");
            fqpns.Add("InnerPerimeter");
            fqpns.Add("OuterPerimeter");
            fqpns.Add("kappa");
            fqpns.Add("VRdmax_u0_Formula");
            fqpns.Add("BetaRed");
            fqpns.Add("MaxRho");

            // hinzugefügt bei fdbII_vie_01
            fqpns.Add("Rho");
            fqpns.Add("ACrit");
            fqpns.Add("CRdc_VRdMax");
            fqpns.Add("VRdcAddDeltaVEd");
            fqpns.Add("ls_ACrit");
            fqpns.Add("ucrit_ls_ACrit");
            fqpns.Add("vRdc1_m2");
            fqpns.Add("vmin_Factor");
            fqpns.Add("vmin_m2");
            fqpns.Add("Acrit_lsw");
            fqpns.Add("VRdc_a");
            fqpns.Add("VRdc_aAddDeltaVEd");
            fqpns.Add("vRdc_a_m2");
            fqpns.Add("vmin_a_m2");
            fqpns.Add("LsAvailable");
            fqpns.Add("LsReq");
            fqpns.Add("UAvailable");
            fqpns.Add("UReq");
            fqpns.Add("VEdM");
            fqpns.Add("VRdCtM");

            fqpns.Add("BoundProofIsSuccess");
            fqpns.Add("Product");
            fqpns.Add("Status");
            fqpns.Add("IsDataWritingBack");
            fqpns.Add("IsRepeated");
            fqpns.Add("RhoProvider");
            fqpns.Add("IsOk");
            fqpns.Add("ErrorCode");
            fqpns.Add("IsEdgeDown");
            fqpns.Add("IsEdgeLeft");
            fqpns.Add("IsEdgeRight");
            fqpns.Add("IsEdgeUp");
            fqpns.Add("ReqRohBondProof15d");
            fqpns.Add("minRohDIN4149");
            fqpns.Add("vorhRohDIN4149");
            fqpns.Add("VRdcMaxPreFactor");

            fqpns.Add("IsManualInputMaxGirdBesidesCount");
            fqpns.Add("IsManualInputMaxGirdFrontCount");
            fqpns.Add("MaxGirdBesidesCount");
            fqpns.Add("MaxGirdFrontCount");
            fqpns.Add("BoundProofLatticeGirderAgainstShearSummary");
            fqpns.Add("ArrangeFdbIIConstructively");
            fqpns.Add("MinLatticeGirderLength");
            fqpns.Add("JointWidth");
            fqpns.Add("l_bar_x");
            fqpns.Add("l_bar_y");
            fqpns.Add("l_bar_x_Formula");
            fqpns.Add("l_bar_y_Formula");
            fqpns.Add("l_bar_x_Slablength");
            fqpns.Add("l_bar_y_Slablength");
            fqpns.Add("l_bar_x_Slablength_Formula");
            fqpns.Add("l_bar_y_Slablength_Formula");
            fqpns.Add("ElementStaggering");
            fqpns.Add("DiameterTransverseReinforcement");
            fqpns.Add("DiameterLongitudinalReinforcement");
            fqpns.Add("IsFatigueDesign");
            fqpns.Add("Min_VEd_fat");
            fqpns.Add("Max_VEd_fat");
            fqpns.Add("NumberOfLoadCycles");
            fqpns.Add("Is_As_necessary_fat");
            fqpns.Add("k_Fat_VRdc");
            fqpns.Add("beta_x_max_Ved_Div_VRdc");
            fqpns.Add("k_Add_045_x_beta_x_minVed_Div_VRdc");
            fqpns.Add("k_Fat_VRdmax");
            fqpns.Add("beta_x_max_Ved_Div_VRdmax");
            fqpns.Add("k_Add_045_x_beta_x_minVed_Div_VRdmax");
            fqpns.Add("k_Fat_VRdc_out");
            fqpns.Add("betaRed_x_max_Ved_Div_VRdc_out");
            fqpns.Add("k_Add_045_x_betaRed_x_minVed_Div_VRdc_out");
            fqpns.Add("Is_VRdmaxFatGreaterAllowed");
            fqpns.Add("Gamma_fat");
            fqpns.Add("Delta_Sk");
            fqpns.Add("DeltaSigmaRsk");
            fqpns.Add("As_req_fat");
            fqpns.Add("LatticeGirderHeightsFreely");
            fqpns.Add("VRdc_out_fat");
            fqpns.Add("IsSimultaneouslyStaticAndFatigueLoading");

            // Testing the feature "Skip Ersatzpositionen"
            fqpns.Add("IsSkipBoundproofErrors");

            fqpns.Add("lout");
            fqpns.Add("lcrit");

            fqpns.Add("BetaRedEQBeta");
            fqpns.Add("ParallelAligned");

            // Exclusions that depend on the unit case: 5, 6 and 7 drop b; 8 drops u0, a and b; 9
            // drops u0 and b. Any other value adds nothing.
            switch (position.Common.UnitCase)
            {
                case 5:
                case 6:
                case 7:
                    fqpns.Add("b");
                    break;

                case 8:
                    fqpns.Add("u0");
                    fqpns.Add("a");
                    fqpns.Add("b");
                    break;

                case 9:
                    fqpns.Add("u0");
                    fqpns.Add("b");
                    break;
            }

            // ausnahme, weil HDB noch nicht soweit ist
            PropertyInfo Is_As_necessaryInfo = properties.Where(pet => pet.Name == "Is_As_necessary").FirstOrDefault();
            // Both flags start as true, so the exclusions below apply only when the property
            // exists and both sides report false.
            bool excIs_As_necessary = true;
            bool hdbIs_As_necessary = true;
            if (Is_As_necessaryInfo != null)
            {
                hdbIs_As_necessary = (bool)Is_As_necessaryInfo.GetValue(hdbCalc, null);
                excIs_As_necessary = (bool)excelPosition.GetType().GetProperty(Is_As_necessaryInfo.Name).GetValue(excelPosition, null);
            }
            // When the Excel AsC is -1, AsC and l_bar_x/l_bar_y are skipped. Adding a name twice
            // does no harm because only Contains is used.
            if (Math.Abs(excelPosition.AsC + 1.0) < 0.0001)
            {
                fqpns.Add("AsC");
                fqpns.Add("l_bar_x");
                fqpns.Add("l_bar_y");
            }
            // These names are excluded only if a property is spelled exactly the same way; for
            // example, "As_Req" does not match "AsReq".
            if (!hdbIs_As_necessary & !excIs_As_necessary)
            {
                fqpns.Add("As_Req"); // nach der Umstellung auf zwei Fortführungs-Szenarien ist Bewehrung nicht mehr nötig. - nebenbei auch der alte Testfall ist wieder da.
                fqpns.Add("ua_req");
                fqpns.Add("ls_req");
                fqpns.Add("BetaRed_req");
            }
            if (excelPosition.Erdbeben)
            {
            }
            // Without shear verification at the interface, the bond proof list and l_sw_BondProof
            // are not compared.
            if (!((HDBPosition)position).Pririra.VerificationOfShear)
            {
                fqpns.Add("BoundProofList");
                fqpns.Add("l_sw_BondProof");
            }
            // Keeps only properties of the supported types. RemoveAt(i--) moves the index back one
            // step, so the element that shifts into the freed slot is still checked; e.g. after
            // removing index 3, index 3 is checked again.
            for (int i = 0; i <= properties.Count - 1; i++)
            {
                if (i == properties.Count)
                {
                    break;
                }
                var serializablePropertyInfo = properties[i];
                // An IList<IBondProofValues> property gets the element-wise check only if it is
                // named BoundProofList; under any other name it falls through to a plain Equals
                // comparison.
                if (serializablePropertyInfo.PropertyType != typeof(bool) 
                    && serializablePropertyInfo.PropertyType != typeof(double) 
                    && serializablePropertyInfo.PropertyType != typeof(int) 
                    && serializablePropertyInfo.PropertyType != typeof(string) 
                    && serializablePropertyInfo.PropertyType != typeof(List<double>)
                    && serializablePropertyInfo.PropertyType != typeof(IList<IBondProofValues>)
                    )
                {
                    properties.RemoveAt(i--);
                }
            }

            foreach (var property in properties)
            {
                if (fqpns.Contains(property.Name))
                {
                    continue;
                }
                // The Excel position's name is the prefix of each assertion message, so logged
                // lines identify the position.
                this.Compare(hdbCalc, excelPosition, property, string.Format("{0}", excelPosition.Name));
            }
        }

        /// <summary>
        /// Vergleich der Propertys einer Position.
        /// </summary>
        /// <param name="hdb">Objekt des Programms in der Version hdbcalc</param>
		/// <param name="exc">Objekt des Programms in der Excel-Version</param>
		/// <param name="property">Eigenschaft, welche verglichen wird.</param>
		/// <param name="fqpn">teilweise qualifizierter Name des Objekts.</param>
		private void Compare(object hdb, ExcelPosition exc, PropertyInfo property, string fqpn)
        {
            // Looks up the property with the same name on ExcelPosition; if it is missing, the
            // assertion below fails and the failure is logged like any other deviation.
            PropertyInfo property2 = exc.GetType().GetProperty(property.Name);

            try
            {
                Assert.IsNotNull(property2, string.Format("{0} not found on ExcelPosition. HDB-Value: {1}", property.Name, property.GetValue(hdb, null)));

                // Doubles pass when |expected - actual| <= delta, with delta taken from getDelta
                // by property name and Excel value; e.g. 10.0 against 10.004 with delta 0.01
                // passes.
                if (property.PropertyType == typeof(double))
                {
                    //assert double
                    var doubleHDBCalc = (double)property.GetValue(hdb, null);
                    var doubleExcel = (double)property2.GetValue(exc, null);
                    var delta = exc.getDelta(property.Name, doubleExcel);
                    Assert.AreEqual(doubleExcel, doubleHDBCalc, delta, string.Format("{0}.{1}", fqpn, property.Name));
                }
                else if (property.PropertyType == typeof(List<double>))
                {
                    var listDoubleHDBCalc = (List<double>)property.GetValue(hdb, null);
                    var listDoubleExcel = (List<double>)property2.GetValue(exc, null);
                    // Only the shorter length is compared; e.g. 5 HDB values against 3 Excel
                    // values checks indices 0 to 2. The first mismatch ends the loop through the
                    // exception.
                    var length = System.Math.Min(listDoubleHDBCalc.Count, listDoubleExcel.Count);
                    for (int i = 0; i < length; i++)
                    {
                        var delta = exc.getDelta(property.Name, listDoubleExcel[i]);
                        Assert.AreEqual(listDoubleExcel[i], listDoubleHDBCalc[i], delta, string.Format("{0}.{1}({2})", fqpn, property.Name, exc.IndexName(property.Name, i)));
                    }
                }
                else if (property.Name == "BoundProofList")
                {
                    // Bond proof rings get their own method, which catches and logs each field
                    // separately.
                    var boundProofValuesHDBCalc = (IList<IBondProofValues>)property.GetValue(hdb, null);
                    var boundProofValuesExcel = (IList<IBondProofValues>)property2.GetValue(exc, null);
                    CompareBoundProofList(exc, boundProofValuesHDBCalc, boundProofValuesExcel, fqpn, property.Name);
                }
                else
                {
                    // Bool, int, string and any remaining list types are compared with object
                    // equality.
                    Assert.AreEqual(property2.GetValue(exc, null), property.GetValue(hdb, null), string.Format("{0}.{1}", fqpn, property.Name));
                }
            }
            catch (Exception e)
            {
                var hdbCalc = this.CalculationService.PririraCalculationStrategy as CalculationEU;
                if (hdbCalc == null)
                {
                    hdbCalc = (this.CalculationService.PririraCalculationStrategy as IDesignCodeMultipleCalculation).StaticCalculation as CalculationEU;
                }
                if (hdbCalc.Status.OK & Math.Abs(exc.u0 + 1) > 0.0001)
                {
                    // AppendText creates the file if needed; once it exists, the final assertion
                    // in Compare_ETA_SWE fails.
                    using (TextWriter writer = File.AppendText(LOG_PATH))
                    {
                        writer.WriteLine(this.MessageText(e.Message));
                        // One count per logged line; ListSkippedPositions reports this total.
                        errorCount++;
                    }
                }
            }
        }

        /// <summary>
        /// Compares the first HDB rings with the Excel rings. Each field has its own try, so a
        /// mismatch in one field does not stop the checks of the others. An Excel list shorter than
        /// the HDB list causes an index exception, which is logged as well.
        /// </summary>
        private void CompareBoundProofList(ExcelPosition exc, IList<IBondProofValues> hdb, IList<IBondProofValues> excel, string fqpn, string propertyName)
        {
            // Uses the same rule as Compare: a failure is written to LOG_PATH only when the
            // calculation status is OK and the Excel u0 is not -1.
            Action<Exception> testExceptionHandling =
                (e) =>
                {
                    var hdbCalc = this.CalculationService.PririraCalculationStrategy as CalculationEU;
                    if (hdbCalc == null)
                    {
                        hdbCalc = (this.CalculationService.PririraCalculationStrategy as IDesignCodeMultipleCalculation).StaticCalculation as CalculationEU;
                    }
                    if (hdbCalc.Status.OK & Math.Abs(exc.u0 + 1) > 0.0001)
                    {
                        using (TextWriter writer = File.AppendText(LOG_PATH))
                        {
                            writer.WriteLine(this.MessageText(e.Message));
                            errorCount++;
                        }
                    }
                    return;
                };

            // At most eight rings are compared; e.g. 10 HDB rings check indices 0 to 7, which the
            // messages label as rings 1 to 8.
            for (int i = 0; i < System.Math.Min(hdb.Count, 8); i++)
            {
                try
                {
                    // Both sides are converted to millimetres before comparing, with a fixed
                    // tolerance of 0.01.
                    Assert.AreEqual(excel[i].z.Value(Linear.mm), hdb[i].z.Value(Linear.mm), 0.01, string.Format("{0}.{1}[{2}. Ring].z", fqpn, propertyName, i + 1));
                }
                catch (System.Exception e)
                {
                    testExceptionHandling(e);
                }

                try
                {
                    Assert.AreEqual(excel[i].vRd_c.Value(Distributedload.MPa), hdb[i].vRd_c.Value(Distributedload.MPa), 0.01, string.Format("{0}.{1}[{2}. Ring].vRd,c", fqpn, propertyName, i + 1));
                }
                catch (System.Exception e)
                {
                    testExceptionHandling(e);
                }

                try
                {
                    Assert.AreEqual(excel[i].vRd_sy_MT.Value(Distributedload.MPa), hdb[i].vRd_sy_MT.Value(Distributedload.MPa), 0.01, string.Format("{0}.{1}[{2}. Ring].v_Rd,sy,MT", fqpn, propertyName, i + 1));
                }
                catch (System.Exception e)
                {
                    testExceptionHandling(e);
                }

                try
                {
                    Assert.AreEqual(excel[i].lu.Value(Linear.mm), hdb[i].lu.Value(Linear.mm), 0.01, string.Format("{0}.{1}[{2}. Ring].lu", fqpn, propertyName, i + 1));
                }
                catch (System.Exception e)
                {
                    testExceptionHandling(e);
                }

                try
                {
                    Assert.AreEqual(excel[i].u.Value(Linear.mm), hdb[i].u.Value(Linear.mm), 0.01, string.Format("{0}.{1}[{2}. Ring].u", fqpn, propertyName, i + 1));
                }
                catch (System.Exception e)
                {
                    testExceptionHandling(e);
                }

                try
                {
                    Assert.AreEqual(excel[i].Au.Value(Surface.mm2), hdb[i].Au.Value(Surface.mm2), 0.01, string.Format("{0}.{1}[{2}. Ring].Au", fqpn, propertyName, i + 1));
                }
                catch (System.Exception e)
                {
                    testExceptionHandling(e);
                }

                try
                {
                    Assert.AreEqual(excel[i].ved.Value(Distributedload.MPa), hdb[i].ved.Value(Distributedload.MPa), 0.01, string.Format("{0}.{1}[{2}. Ring].v_Ed", fqpn, propertyName, i + 1));
                }
                catch (System.Exception e)
                {
                    testExceptionHandling(e);
                }

                try
                {
                    // Excel holds the ratio directly, while the HDB side computes ved/vrd_max. If
                    // the Excel item is not an ExcelBondProofValues, the cast yields null and the
                    // resulting exception is logged.
                    Assert.AreEqual((excel[i] as ExcelBondProofValues).VB_v_Ed_DiV_v_Rdmax, hdb[i].ved.Value(Distributedload.MPa) / hdb[i].vrd_max.Value(Distributedload.MPa), 0.01, string.Format("{0}.{1}[{2}. Ring].v_Ed/v_Rd,max", fqpn, propertyName, i + 1));
                }
                catch (System.Exception e)
                {
                    testExceptionHandling(e);
                }

                try
                {
                    Assert.AreEqual(excel[i].vRd_sy_HDB.Value(Distributedload.MPa), hdb[i].vRd_sy_HDB.Value(Distributedload.MPa), 0.01, string.Format("{0}.{1}[{2}. Ring].v_Rd,sy,FDBII", fqpn, propertyName, i + 1));
                }
                catch (System.Exception e)
                {
                    testExceptionHandling(e);
                }

                try
                {
                    Assert.AreEqual(excel[i].req_vRd_sy_ZT.Value(Distributedload.MPa), hdb[i].req_vRd_sy_ZT.Value(Distributedload.MPa), 0.01, string.Format("{0}.{1}[{2}. Ring].v_Rd,sy,ZT", fqpn, propertyName, i + 1));
                }
                catch (System.Exception e)
                {
                    testExceptionHandling(e);
                }

                try
                {
                    Assert.AreEqual(excel[i].req_Distance_ZT.Value(Linear.mm), hdb[i].req_Distance_ZT.Value(Linear.mm), 0.01, string.Format("{0}.{1}[{2}. Ring].s_GT", fqpn, propertyName, i + 1));
                }
                catch (System.Exception e)
                {
                    testExceptionHandling(e);
                }
            }
        }

        /// <summary>
        /// Writes each EColumnIndex value, padded to three characters, together with its name, to
        /// the console.
        /// </summary>
        private void ListEColumnIndex()
        {
            foreach (int i in Enum.GetValues(typeof(EColumnIndex)))
            {
                Console.WriteLine("{0,3}  {1}", i, ((EColumnIndex)i).ToString());
            }
        }

        /// <summary>
        /// Appends a run summary to the second desktop file; Compare_ETA_SWE calls this only when
        /// deviations were logged.
        /// </summary>
        void ListSkippedPositions()
        {
            using (TextWriter writer = File.AppendText(LOG_PATH_SkippedPositions))
            {
                // Placeholder {3} comes first; e.g. 120 calculations, range 1 to 150 and 4
                // deviations give "120 Berechnungen von Position 1 bis Position 150. Dabei sind 4
                // Abweichungen aufgetreten."
                writer.WriteLine(string.Format("{3} Berechnungen von Position {0} bis Position {1}. Dabei sind {2} Abweichungen aufgetreten."
                    , startBspNr
                    , endBspNr
                    , errorCount
                    , calculationCount));

                if (File.Exists(LOG_PATH))
                {
                    // FileInfo.Name gives the file name without its directory.
                    writer.WriteLine(string.Format("Die Abweichungen sind in der Datei \"{0}\" protokolliert.", new FileInfo(LOG_PATH).Name));
                }
                writer.WriteLine();

                // Counts the raw list from the factory, so duplicates are counted; the list
                // written below comes from Union and has none.
                writer.WriteLine(string.Format("Es wurden {0} Positionen übersprungen, weil die Spalte \"Bewehrung\" den Eintrag \"#WERT!\" enthält.", NoCalculationNumbersFormExcel.Count));

                // Recomputed through the virtual method, so numbers added by a subclass override
                // are listed too.
                var skipCalculationIDs = GetCalculationExceptionIDs();
                if (skipCalculationIDs.Count > 0)
                {
                    writer.WriteLine();
                    writer.WriteLine("Folgende Positionen wurden übersprungen:");
                    skipCalculationIDs.ForEach(n => writer.WriteLine(n.ToString()));
                }
            }
        }



        #endregion

        #region member
        /// <summary>
        /// Mit diesem String werden die Optionen vom OptionsRequest bestimmt,
        /// die bei den Compare()-Methoden ausgewählt werden soll.
        /// </summary>
        protected string OptionAnswer = string.Empty;

        /// <summary>
        /// Mit diesem Dictionary werden die YesNoRequests bestimmt,
        /// die bei den Compare()-Methoden bei der jeweiligen RequestID positiv
        /// beantwortet werden soll
        /// </summary>
        protected Dictionary<string, ProFi.Contracts.YesNoRequest> YesNoAnswers = 
            new Dictionary<string, ProFi.Contracts.YesNoRequest>();

        /// <summary>
        /// Mit diese Datei wird zur Dokumentation und
        /// geloggt und wird am Ende des Tests auf dem Desktop abgelegt.
        /// </summary>
        protected static string LOG_PATH;
        /// <summary>
        /// Summary file path, set by the static constructor.
        /// </summary>
        protected static string LOG_PATH_SkippedPositions;

        /// <summary>
        /// Together with endBspNr, limits which position numbers are compared and is reported in
        /// the summary.
        /// </summary>
        protected int startBspNr;
        protected int endBspNr;
        /// <summary>
        /// Anzahl der Fehler bei den Abweichunge
        /// </summary>
        private int errorCount;
        /// <summary>
        /// Counts loop iterations in Compare_ETA_SWE, including skipped positions, for the summary
        /// line.
        /// </summary>
        private int calculationCount;

        #endregion
    }
}
