/*
 * Checks the application's punching-shear calculation against expected results stored in an Excel
 * workbook, one position at a time. The static constructor and ClassInit turn the workbook into an
 * in-memory structure, save it as an .hdb file, and fill two static dictionaries keyed by position
 * name: one with calculated positions and one with Excel rows. The test method drains both
 * dictionaries together. For each position it runs the calculation, reflects over the result
 * properties, and compares every property not on an ignore list with the Excel value of the same
 * name. Mismatches are appended to a desktop log file, and the test fails if that file exists at
 * the end.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Reflection;
using System.Windows.Forms;
using System.Linq;
using ExcelDataReader;
using Microsoft.VisualStudio.TestTools.UnitTesting;
using ProFi.Contracts;
using ProFi.Project;
using Pririra.Calculation.Contracts;
using Pririra.Calculation.ETA;
using SellaVia.Measurement;

namespace Pririra.ExcelUnitTests.ETA_D_PRIRIRA
{
    /// <summary>
    /// Zusammenfassungsbeschreibung für ExcelTest
    /// </summary>
    [TestClass]
    public class ExcelTest : ExcelTestBase
    {
        #region "Additinal test attributes"
        /// <summary>
        /// Backing store for the TestContext property, which the test framework assigns.
        /// </summary>
        private TestContext m_testContextInstance;

        /// <summary>
        /// Calculated positions keyed by position name, shared by all instances. ClassInit fills it
        /// once and Compare_ETA_D_PRIRIRA removes each entry as it is processed.
        /// </summary>
        protected static Dictionary<string, IBasePosition> m_hdbPositionDictionary;
        /// <summary>
        /// Expected Excel rows keyed by position name. It is drained in step with
        /// m_hdbPositionDictionary, so both should be empty after a full run.
        /// </summary>
        protected static Dictionary<string, ExcelPosition> m_excPositionDictionary;

        /// <summary>
        /// Workbook name only; ClassInit resolves it below UnitTestProperties.Directory in an
        /// ExcelTests folder.
        /// </summary>
        public static string XlsFileName { get; set; }
        /// <summary>
        /// Configured once in the static constructor, and its row range is reused by
        /// loadExcPositions.
        /// </summary>
        public static ExcelDataRootGenerator ExcelDataRootGenerator { get; set; }
        /// <summary>
        /// Deviation log. Its existence after the run is what makes the test fail for value
        /// mismatches.
        /// </summary>
        protected static string LOG_PATH;
        /// <summary>
        /// Summary file listing the run counts and the skipped position numbers. It is written only
        /// when deviations were logged.
        /// </summary>
        protected static string LOG_PATH_SkippedPositions;
        /// <summary>
        /// Holds the ID of the most recent request seen by calculation_Requesting.
        /// </summary>
        private string RequestingID;
        /// <summary>
        /// ID of the option that calculation_Requesting picks when the calculation asks an options
        /// request.
        /// </summary>
        protected string OptionAnswer = string.Empty;
        /// <summary>
        /// Yes/no answers keyed by request ID. Requests whose ID is not a key here get no answer
        /// from the handler.
        /// </summary>
        protected Dictionary<string, YesNoRequest> YesNoAnswers = new Dictionary<string, YesNoRequest>();
        /// <summary>
        /// Position numbers that the Excel factory reported as not calculable. They are skipped by
        /// the test and listed in the summary file.
        /// </summary>
        private static List<int> NoCalculationNumbersFormExcel;
        /// <summary>
        /// Inclusive lower bound of the position numbers that are compared.
        /// </summary>
        protected int startBspNr;
        /// <summary>
        /// Inclusive upper bound of the position numbers that are compared. It is set from the
        /// Excel data at the start of the test.
        /// </summary>
        protected int endBspNr;
        /// <summary>
        /// Counts logged deviations. Each write to LOG_PATH increments it, and the count appears in
        /// the summary.
        /// </summary>
        private int errorCount;
        /// <summary>
        /// Counts every key processed by the loop, including positions skipped by range or by the
        /// exception list.
        /// </summary>
        private int calculationCount;

        /// <summary>
        /// Runs once before any use of the class. It fixes the workbook, the design code and the
        /// data rows 9 to 1987 that both generator and factory read. It also clears the log files
        /// of a previous run, because File.Delete does not throw when the file is absent.
        /// </summary>
        static ExcelTest()
        {
            // FDB_II
            XlsFileName = @"FDB_II_Unit_Tests_PRIRIRA.xlsm";
            // The generator turns the workbook rows into positions in the data element service.
            ExcelDataRootGenerator = new ExcelDataRootGenerator();
            ExcelDataRootGenerator.DesignCode = "ETAD";
            ExcelDataRootGenerator.FirstDataRowNumber = 9;
            ExcelDataRootGenerator.LastDataRowNumber = 1987;

            // testoutput wird auf dem Desktop angelegt
            LOG_PATH = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), "ExcelTest.FDB II-D (PRIRIRA) (statisch).txt");
            // Both files go to the current user's desktop, so the results can be found outside the
            // test output folder.
            LOG_PATH_SkippedPositions = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), "ExcelTest.FDB II-D (PRIRIRA) (statisch) (übersprungene Positionen).txt");
            // ggf. vorhandene Datei löschen
            File.Delete(LOG_PATH);
            // Deleting here is required because LOG_PATH is opened with AppendText later, and a
            // leftover file would fail the run.
            File.Delete(LOG_PATH_SkippedPositions);
        }


        /// <summary>
        ///Ruft den Textkontext mit Informationen über
        ///den aktuellen Testlauf sowie dessen Funktionalität auf oder legt diese fest.
        ///</summary>
        public TestContext TestContext
        {
            // Trivial accessor for the framework-assigned context.
            get
            {
                return m_testContextInstance;
            }
            // Called by the test framework before each test runs.
            set
            {
                m_testContextInstance = value;
            }
        }

        /// <summary>
        /// The four services below are resolved again before every test in MyTestInitialize.
        /// </summary>
        public IViewController ViewController { get; set; }
        /// <summary>
        /// Compare uses this service to start the calculation and to reach the strategy whose
        /// properties are compared.
        /// </summary>
        public ICalculationService CalculationService { get; set; }
        /// <summary>
        /// Compare_ETA_D_PRIRIRA attaches calculation_Requesting to this service's Requesting
        /// event.
        /// </summary>
        public IRequestService Request { get; set; }
        /// <summary>
        /// Resolved in MyTestInitialize but not read by the shown test code.
        /// </summary>
        public IOptionsService OptionsService { get; set; }
      #endregion

        #region Zusätzliche Testattribute
        //
        // Sie können beim Verfassen Ihrer Tests folgende zusätzliche Attribute verwenden:
        //
        // Verwenden Sie ClassInitialize, um vor Ausführung des ersten Tests in der Klasse Code auszuführen.
        [ClassInitialize()]
        public static void ClassInit(TestContext testContext)
        {
#pragma warning disable 0618
            // Set before loading data and again in ClassCleanup, so bound-proof data uses the
            // non-old path during this class.
            ProgramProperties.UseOldBoundProofData = false;

            // Writes "HDB" into the static productName field of Application through reflection.
            // For a static field, the object passed to SetValue is ignored.
            typeof(Application).GetField("productName", BindingFlags.NonPublic | BindingFlags.Static | BindingFlags.Public).SetValue(Application.ProductName, "HDB");
            typeof(Application).GetField("productVersion", BindingFlags.NonPublic | BindingFlags.Static | BindingFlags.Public);

            // With no context, nothing is loaded and both dictionaries stay null.
            if (testContext != null)
            {
                // Base folder for locating the workbook and for saving the generated .hdb file.
                string projectPath = UnitTestProperties.Directory;

                // Fresh dictionaries on every class initialisation, before anything is added.
                m_hdbPositionDictionary = new Dictionary<string, IBasePosition>();
                // If the workbook is missing, this dictionary stays empty, and the test's Last()
                // call on it throws InvalidOperationException.
                m_excPositionDictionary = new Dictionary<string, ExcelPosition>();

                //HDBInterop besitz noch andere Felder
                SellaVia.Data.StructurePosition.PositionTag = "HDB_CALCULATION";

                // For example, this yields <Directory>\ExcelTests\FDB_II_Unit_Tests_PRIRIRA.xlsm.
                string excelFileName = Path.Combine(UnitTestProperties.Directory, "ExcelTests", XlsFileName);
                // Data is generated only when the workbook exists. Otherwise the dictionaries are
                // left empty.
                if (File.Exists(Path.Combine(projectPath, excelFileName)))
                {
                    // Clears the shared root first, so positions from an earlier load do not mix
                    // with the generated ones.
                    ApplicationServices.getSingletonService<IDataElementService>().Root.Clear();
                    // Replaces the extension after the last dot, so FDB_II_Unit_Tests_PRIRIRA.xlsm
                    // becomes FDB_II_Unit_Tests_PRIRIRA.hdb in the same folder.
                    string hdbFileName = excelFileName.Substring(0, excelFileName.LastIndexOf('.')) + ".hdb";

                    // Fills the shared data element root with one position per Excel data row.
                    ExcelDataRootGenerator.SaveAsHDB(ApplicationServices.getSingletonService<IDataElementService>(), excelFileName);

                    // Persists the generated structure as an .hdb file next to the workbook.
                    ApplicationServices.getSingletonService<IDataElementService>().Root.Save(Path.Combine(UnitTestProperties.Directory, hdbFileName));
                    // An empty file name skips reloading, so positions are read from the root that
                    // was just generated in memory.
                    loadHDBPositions(string.Empty);
                    // Reads the expected values from the same workbook, in the row range set in
                    // the static constructor.
                    loadExcPositions(excelFileName);
                }
            }
#pragma warning restore 0618
        }

        // Verwenden Sie ClassCleanup, um nach Ausführung aller Tests in einer Klasse Code auszuführen.
        [ClassCleanup()]
        public static void ClassInit()
        {
            // Restores the flag after the class has run.
            ProgramProperties.UseOldBoundProofData = false;

            // Tears down the application services after all tests in the class.
            ApplicationServices.Destroy();
        }

        // Verwenden Sie TestInitialize, um vor jedem Test Code auszuführen.
        [TestInitialize()]
        public void MyTestInitialize()
        {
#pragma warning disable 0618
            // The view controller is refreshed below and later given each position as its model.
            ViewController = ApplicationServices.GetInstance().GetService<IViewController>();
            // Resolved per test so Compare always uses the live calculation service.
            CalculationService = ApplicationServices.GetInstance().GetService<ICalculationService>();
            // Fetched through the non-generic GetService and cast, unlike the two services above.
            Request = (IRequestService)ApplicationServices.GetInstance().GetService(typeof(IRequestService));

            // Refreshes the view before any position is assigned.
            ViewController.Refresh();

            // The plus service is unlocked and enabled before calculations run.
            IPlusService plusService = (IPlusService)ApplicationServices.GetInstance().GetService(typeof(IPlusService));

            // Password.GetPassword supplies the unlock value.
            plusService.WillUnlock(Password.GetPassword());
            // Enabled is set only after WillUnlock has been called.
            plusService.Enabled = true;

            // Looks up a non-public instance field by name. If the field is not found, the null
            // check skips the write instead of throwing.
            FieldInfo f = plusService.GetType().GetField("isErrorAsWarning", BindingFlags.Instance | BindingFlags.NonPublic);
            // When present, the field is set to true on the plus service.
            if (f != null) { f.SetValue(plusService, true); }

            OptionsService = ApplicationServices.GetInstance().GetService<IOptionsService>();
#pragma warning restore 0618
        }
        #endregion

        #region Additional test methods
        /// <summary>
        /// Handler for the calculation's questions. Yes/no requests are answered from YesNoAnswers
        /// by request ID, and an ID that is not listed is left unanswered. Options requests get the
        /// first option whose ID equals OptionAnswer. If no option matches, the request's answer is
        /// left as it was.
        /// </summary>
        protected void calculation_Requesting(object sender, RequestEventArgs e)
        {
#pragma warning disable 0618
            //nicht schön aber Tricky, damit jeder Request überhaupt gestellt wird 
            RequestingID = e.Request.ID;
            // Yes/no requests are checked before options requests, so a request matching both
            // interfaces is treated as yes/no.
            if (e.Request is IRequest<YesNoRequest>)
            {
                // ContainsKey guards the indexer, which would throw KeyNotFoundException for an
                // unlisted ID.
                if (YesNoAnswers.ContainsKey(e.Request.ID))
                {
                    ((IRequest<YesNoRequest>)e.Request).Answer = YesNoAnswers[e.Request.ID];
                }
            }
            else if (e.Request is IOptionsRequest)
            {
                // Cast once, then scan options in list order.
                IOptionsRequest or = (IOptionsRequest)e.Request;
                // The loop runs from index 0 through Count - 1. An empty options list leaves the
                // request unanswered.
                for (int i = 0; i <= or.Options.Count - 1; i++)
                {
                    // Exact, case-sensitive string match against the chosen answer, for example
                    // "Cancel".
                    if (or.Options[i].ID == OptionAnswer)
                    {
                        // The first matching option wins. The return stops the scan, so later
                        // options with the same ID are ignored.
                        or.Answer = or.Options[i];
                        // Leaves the handler once an option is chosen.
                        return;
                    }
                }
            }
#pragma warning restore 0618
        }
        #endregion
        #region Tests

        /// <summary> Testet ETA_D => FDB_II-D bzw. Bug19602
        /// </summary>
        [TestCategory("FDB II - Exceltests")]
        [TestMethod]
        public void Compare_ETA_D_PRIRIRA()
        {
            // Static default used while this test runs. It is set back to 0 at the end of the
            // method.
            LatticeGirderArrangementStrategyCase9.default_nom_cr = 40;

            // Reset so the summary counts only deviations of this run.
            errorCount = 0;
            // Attaches the handler, so every request raised during Compare is answered from
            // YesNoAnswers and OptionAnswer.
            Request.Requesting += new IRequesting.RequestingEventHandler(calculation_Requesting);
            // Cleared before refilling, so Add cannot throw for keys left by an earlier run.
            YesNoAnswers.Clear();
            // Each listed request ID below is answered No during every calculation.
            YesNoAnswers.Add("RohGreaterEqualMinRoh", YesNoRequest.No);
            // Also answered No.
            YesNoAnswers.Add("VEdGreaterVRdmaxIncreaseRoh", YesNoRequest.No);
            // Also answered No.
            YesNoAnswers.Add("ContinuousPerimeterIsNotPossible", YesNoRequest.No);
            // Also answered No.
            YesNoAnswers.Add("ContinuousPerimeterIsPossible", YesNoRequest.No);
            // Also answered No.
            YesNoAnswers.Add("BondProofLatticeGriderDistanceToSmallSwitchToFDBII", YesNoRequest.No);
            // Default für Hilficalc
            OptionAnswer = "Cancel";

            // Collects assertion failures that escape Compare, so the loop can go on and fail once
            // at the end.
            List<AssertFailedException> assertFailures = new List<AssertFailedException>();
            
     
            // Positions numbered below this are skipped. Position numbering starts at 1.
            startBspNr = 1;
            // Uses the PositionNumber of the entry that Last() returns in the dictionary's
            // enumeration order. This needs at least one Excel position, because Last throws on an
            // empty sequence.
            endBspNr = m_excPositionDictionary.Last().Value.PositionNumber;
            // Computed once before the loop. These numbers are never compared.
            var calculationExceptionIDs = GetCalculationExceptionIDs();

            // Works on a copy of the keys, because the dictionaries are modified inside the loop.
            IList<string> keys = new List<string>(m_excPositionDictionary.Keys);
         
            // Each pass handles keys[0], and the finally block removes it, so the loop ends after
            // one pass per Excel key.
            while (keys.Count > 0)
            {
                // Kept separately so the finally block can remove this name even if the lookups
                // below throw.
                string posName = keys[0];
                // Counted before the range and exception checks, so skipped positions are included
                // in the count.
                calculationCount++;
                // An assertion failure here ends only this position. Any other exception, such as
                // a missing calculated position, propagates after the finally block has run.
                try
                {
                    // Expected values for this name from the Excel dictionary.
                    ExcelPosition excelPosition = m_excPositionDictionary[keys[0]];
                                        
                    // Throws KeyNotFoundException when no calculated position has the same name as
                    // the Excel row.
                    IBasePosition hdbPosition = m_hdbPositionDictionary[posName];
                    // The Excel position number decides whether the position is in range or
                    // excluded.
                    int posNum = excelPosition.PositionNumber;

                    // A position is compared only if it lies in [startBspNr, endBspNr] and is not
                    // in the exception list. For example, if position 12 is listed there, it is
                    // removed without being compared.
                    if (posNum >= startBspNr
                        && posNum <= endBspNr
                        && !calculationExceptionIDs.Contains(posNum))
                    {                  
                        // Runs the calculation and the property comparisons. Value mismatches
                        // inside are logged rather than thrown, because the per-property Compare
                        // catches every exception.
                        Compare(hdbPosition, excelPosition);
                    }
                }
                catch (AssertFailedException afe)
                {
                    // A failure is recorded only when both AsC and u0 differ from -1 by more than
                    // 0.0001. For example, AsC = -1 and u0 = 250 means the failure is dropped.
                    Boolean assertError = (Math.Abs(m_excPositionDictionary[keys[0]].AsC + 1) > 0.0001 && Math.Abs(m_excPositionDictionary[keys[0]].u0 + 1) > 0.0001);
                    // Dropped failures leave no trace in the log or the list.
                    if (assertError)
                    {
                        // Recorded failures fail the test through the final IsFalse assertion.
                        assertFailures.Add(afe);
                        // The message is also written to the console for the test output.
                        Console.WriteLine("Assert failed on {0}:\\t{1}", posName, afe.Message);
                    }
                }
                finally
                {
                    // Removal runs whether the comparison passed, was skipped or threw, which
                    // keeps the two dictionaries in step with the key list.
                    if (m_hdbPositionDictionary.ContainsKey(posName))
                    {
                        // Removes the calculated position matching this name.
                        m_hdbPositionDictionary.Remove(posName);
                    }
                    // The guard matters for the calculated dictionary, which may lack the name.
                    // The Excel key always exists here because the key list was copied from it.
                    if (m_excPositionDictionary.ContainsKey(posName))
                    {
                        // Removes the Excel row matching this name.
                        m_excPositionDictionary.Remove(posName);
                    }

                    // Removing the head of the copied key list guarantees progress on every pass.
                    keys.RemoveAt(0);
                }
            }

            // The summary file is written only when at least one deviation was logged.
            if (File.Exists(LOG_PATH))
            { ListSkippedPositions(); }

            // Holds after a completed loop, because every Excel key is removed.
            Assert.AreEqual(0, m_excPositionDictionary.Keys.Count, "remaining excel positions");
            // Fails when calculated positions exist whose names never appeared in the Excel data.
            Assert.AreEqual(0, m_hdbPositionDictionary.Keys.Count, "remaining hdb positions");

            // Any logged deviation fails the test, and the message names the log file.
            Assert.IsFalse(File.Exists(LOG_PATH), string.Format("Fehler in der Datei: \"{0}\" dokumentiert.", LOG_PATH));
            // Fails when assertion failures from the loop were recorded, for example when AsC and
            // u0 are both not -1.
            Assert.IsFalse(assertFailures.Count > 0, "Test failed");

            // Reached only when every assertion above has passed.
            LatticeGirderArrangementStrategyCase9.default_nom_cr = 0;
        }
        #region Hilfsroutinen
        /// <summary>
        /// Lädt das HDB Testfile mit allen Positionen und schreibt die in der Dictionary m_hdbPositionDictionary
        /// </summary>
        /// <param name="fileName">Filename des HDB Testfiles</param>
        protected static void loadHDBPositions(string fileName)
        {
            // With an empty file name, the root that ClassInit has just filled is used as it is.
            SellaVia.Data.StructureData root = ApplicationServices.getSingletonService<IDataElementService>().Root;
            // Loads a file only for a non-empty name, and that file replaces the root's content.
            if (!string.IsNullOrEmpty(fileName)) { root.Load(fileName); }

            // Flattens the whole component tree into one list.
            IList<IBasePosition> positions = getPositions(root.RootComponent);

            // Cleared so a repeated load does not hit duplicate-key errors from an earlier fill.
            m_hdbPositionDictionary.Clear();
            // Each item is cast to HDBPosition in the foreach. An item of another IBasePosition
            // type throws InvalidCastException.
            foreach (HDBPosition position in positions)
            {
                // Keys by position name. Two positions with the same name make Add throw
                // ArgumentException.
                m_hdbPositionDictionary.Add((position).Name, position);
            }
        }
        /// <summary>
        /// Lädt das PRIRIRA Excel-Testfile und schreibt die Positionen in die Dictionary m_excPositionDictionary
        /// </summary>
        /// <param name="fileName">Filename des PRIRIRA Excel-Testfiles</param>
        protected static void loadExcPositions(string fileName)
        {
            // A new factory is created on every call, so no state is carried over between loads.
            ExcelPositionFactory excelPositionFactory = new ExcelPositionFactory();

            // The factory reads the same row range as the generator, 9 to 1987, so both sides see
            // the same positions.
            excelPositionFactory.FirstDataRowNumber = ExcelDataRootGenerator.FirstDataRowNumber;
            // Upper bound of that shared row range.
            excelPositionFactory.LastDataRowNumber = ExcelDataRootGenerator.LastDataRowNumber;

            // Loads one expected-value record per usable row.
            IList<ExcelPosition> positions = excelPositionFactory.LoadFile(fileName);
            // Stores the factory's excluded position numbers for GetCalculationExceptionIDs and
            // ListSkippedPositions.
            NoCalculationNumbersFormExcel = excelPositionFactory.NoCalculationNumbers;

            // Cleared before filling, as in loadHDBPositions.
            m_excPositionDictionary.Clear();
            // Adds each loaded Excel position to the dictionary.
            foreach (ExcelPosition position in positions)
            {
                // Keys by the same Name the calculated positions use. This shared key is what
                // pairs the two sides in the test.
                m_excPositionDictionary.Add(position.Name, position);
            }
        }

        /// <summary>
        /// Get a list of all the child Positions as IBasePosition 
        /// </summary>
        /// <param name="component">The structur component to inspect</param>
        /// <returns>List of child IBasePosition</returns>
        private static IList<IBasePosition> getPositions(SellaVia.Data.StructureComponent component)
        {
            // A null component yields this empty list.
            List<IBasePosition> positionList = new List<IBasePosition>();
            if (component != null)
            {
                // Walks the component's children in list order.
                foreach (object currObject in component.List)
                {
                    // Positions are collected directly. Objects that are neither positions nor
                    // components are ignored.
                    if (currObject is IBasePosition) { positionList.Add((IBasePosition)currObject); }
                    else if (currObject is SellaVia.Data.StructureComponent)
                    {
                        // Recurses depth-first, so nested positions follow in tree order right
                        // after the items before them.
                        positionList.AddRange(getPositions((SellaVia.Data.StructureComponent)currObject));
                    }
                }
            }

            // Returns every position found under the component, including nested ones.
            return positionList;
        }

        /// <summary>
        /// Union with an empty list removes duplicate numbers, and OrderBy sorts ascending. For
        /// example, {7, 3, 7} becomes [3, 7]. Derived classes can override this to change the
        /// excluded set.
        /// </summary>
        protected virtual List<int> GetCalculationExceptionIDs()
        {            
            // NoCalculationNumbersFormExcel is set only by loadExcPositions, which must have run
            // before this.
            return NoCalculationNumbersFormExcel.Union(new List<int>()).OrderBy(n => n).ToList();           
        }

        /// <summary>
        /// Runs the calculation for one position and compares each reflected result property of
        /// type bool, double, int, string, List&lt;double&gt; or IList&lt;IBondProofValues&gt; with
        /// the Excel property of the same name. The many names added to resultIgnoreList are left
        /// out of the comparison. Some are left out always, and others only for certain unit cases
        /// or flags.
        /// </summary>
        private void Compare(IBasePosition position, ExcelPosition excelPosition)
        {
            // Setting the model selects the position that CalculationService.Start calculates.
            ViewController.Model = (SellaVia.Common.IModel)position;
            // Start runs before the strategy is read, so its properties hold this position's
            // results.
            CalculationService.Start();

            // The strategy is either a CalculationEU itself or a multi-calculation whose
            // StaticCalculation is one.
            CalculationEU calc = CalculationService.PririraCalculationStrategy as CalculationEU;
            if (calc == null)
                calc = (CalculationService.PririraCalculationStrategy as IDesignCodeMultipleCalculation).StaticCalculation as CalculationEU;

            // Collects all public properties of the calculation's runtime type. The type filter
            // below reduces this list.
            List<PropertyInfo> hdbMemberList = new List<PropertyInfo>(calc.GetType().GetProperties());
            // Names in this list are excluded from comparison by the final loop's Contains check.
            List<string> resultIgnoreList = new List<string>();

            // Names are case-sensitive and must match property names exactly.
            resultIgnoreList.Add("GirdersCount");
            // Excluded from comparison.
            resultIgnoreList.Add("StrategyModel");
            // Excluded from comparison.
            resultIgnoreList.Add("DesignCode");
            // Excluded from comparison.
            resultIgnoreList.Add("GeoCase");

            // Nicht in FDB II-D (PRIRIRA) sichtbare Eingabeparameters
            resultIgnoreList.Add("HasOpenings");
            // Further input parameters excluded under the heading above.
            resultIgnoreList.Add("Openings");
            // Excluded under the same heading.
            resultIgnoreList.Add("PositionOfEdge");
            // Excluded under the same heading.
            resultIgnoreList.Add("LatticeGirderDirection");
            // Excluded under the same heading.
            resultIgnoreList.Add("JointParallelToFDB");
            // Excluded under the same heading.
            resultIgnoreList.Add("JointPerpendicularToFDB");
            // Excluded under the same heading.
            resultIgnoreList.Add("DistanceBesideColumn");
            // Excluded under the same heading.
            resultIgnoreList.Add("DistanceToFaceOfColumn");
            // Excluded under the same heading.
            resultIgnoreList.Add("IsVerificationOfShearAtTheInterface");
            // Excluded under the same heading.
            resultIgnoreList.Add("SlabType");
            // Excluded under the same heading.
            resultIgnoreList.Add("p");
            // Excluded under the same heading.
            resultIgnoreList.Add("Beta");
            // Excluded under the same heading.
            resultIgnoreList.Add("DIN4149");
            // Excluded under the same heading.
            resultIgnoreList.Add("latticeGirderArrangementStrategy");

            // Zur Zeit nicht in FDB II-D (PRIRIRA) vorhandene Funktionalität
            resultIgnoreList.Add("aIsBladeColumn");
            // Excluded under the heading above.
            resultIgnoreList.Add("bIsBladeColumn");
            // Excluded under the same heading.
            resultIgnoreList.Add("IsBladeColumn");

            // PRIRIRA ZusatzOutput vereinfacht 
            resultIgnoreList.Add("a1");
            // Excluded under the heading above.
            resultIgnoreList.Add("b1");
            // Excluded under the same heading.
            resultIgnoreList.Add("fck");
            // Excluded under the same heading.
            resultIgnoreList.Add("fcd");
            // Excluded under the same heading.
            resultIgnoreList.Add("fyk");
            // Excluded under the same heading.
            resultIgnoreList.Add("fyk_FDBII");
            // Excluded under the same heading.
            resultIgnoreList.Add("max_roh");
            // Excluded under the same heading.
            resultIgnoreList.Add("ucrit");
            // Excluded under the same heading.
            resultIgnoreList.Add("u0_VRd_max");
            // Excluded under the same heading.
            resultIgnoreList.Add("vRdc_m_crit");
            // Excluded under the same heading.
            resultIgnoreList.Add("vRdc_m_a");
            // Excluded under the same heading.
            resultIgnoreList.Add("min_vRdc_m_crit");
            // Excluded under the same heading.
            resultIgnoreList.Add("min_vRdc_m_a");
            // Excluded under the same heading.
            resultIgnoreList.Add("VRdc_max");
            // Excluded under the same heading.
            resultIgnoreList.Add("CRdc_a");
            // Excluded under the same heading.
            resultIgnoreList.Add("PerimeterType");
            // Excluded under the same heading.
            resultIgnoreList.Add("InnerPerimeterType");
            // Excluded under the same heading.
            resultIgnoreList.Add("OuterPerimeterType");

            // The exclusions added here depend on the position's unit case. Unit cases 5 to 7 drop
            // b, case 8 drops u0, a and b, case 9 drops u0 and b, and every other case drops
            // nothing extra.
            switch (position.Common.UnitCase)
            {
                // Falls through with cases 6 and 7.
                case 5:
                // Falls through to case 7.
                case 6:
                // Shares the exclusion with cases 5 and 6.
                case 7:
                    // b is excluded for unit cases 5 to 7.
                    resultIgnoreList.Add("b");
                    // Ends the cases 5 to 7 branch.
                    break;
                // Unit case 8 excludes the most values.
                case 8:
                    // u0 is excluded in unit case 8.
                    resultIgnoreList.Add("u0");
                    // a is excluded in unit case 8.
                    resultIgnoreList.Add("a");
                    // b is excluded in unit case 8.
                    resultIgnoreList.Add("b");
                    // Ends the case 8 branch.
                    break;
                // Unit case 9 excludes u0 and b.
                case 9:
                    // u0 is excluded in unit case 9.
                    resultIgnoreList.Add("u0");
                    // b is excluded in unit case 9.
                    resultIgnoreList.Add("b");
                    // Ends the case 9 branch.
                    break;
                // Other unit cases add no exclusions.
                default:
                    // Leaves the switch unchanged.
                    break;
            }

            // The names from here to the fatigue block are excluded for every position.
            resultIgnoreList.Add("eta");                     // hdbResult hat hier 1.0
            // Excluded for every position.
            resultIgnoreList.Add("AsReq");
            // Excluded for every position.
            resultIgnoreList.Add("AsReqUaDelta1cm");

            // Excluded for every position.
            resultIgnoreList.Add("CircularRingWidths");
            // Excluded for every position.
            resultIgnoreList.Add("Arrangement");
            // Excluded for every position.
            resultIgnoreList.Add("DirectionOfLoad");
            // Excluded for every position.
            resultIgnoreList.Add("UpperLoopOfDiagonals");
            // Excluded for every position.
            resultIgnoreList.Add("MaxLatticeGirderLength");
            // Excluded for every position.
            resultIgnoreList.Add("hA_PenetrationDepth");
            // Excluded for every position.
            resultIgnoreList.Add("ls_prov");
            // Excluded for every position.
            resultIgnoreList.Add("VRdmax_u0");
            // Excluded for every position.
            resultIgnoreList.Add("ErrorID");
            // Excluded for every position.
            resultIgnoreList.Add("IsReinforcementRequired");
            // Excluded for every position.
            resultIgnoreList.Add("VEd_x_BetaFactor");
            // Excluded for every position.
            resultIgnoreList.Add("LoadIncreaseResults");
            // Excluded for every position.
            resultIgnoreList.Add("d_crit");
            // Excluded for every position.
            resultIgnoreList.Add("InnerPerimeter");
            // Excluded for every position.
            resultIgnoreList.Add("OuterPerimeter");
            // Excluded for every position.
            resultIgnoreList.Add("kappa");
            // Excluded for every position.
            resultIgnoreList.Add("VRdmax_u0_Formula");
            // Excluded for every position.
            resultIgnoreList.Add("BetaRed");                // nur das Ergebnis BetaRed_req 
            // Excluded for every position.
            resultIgnoreList.Add("MaxRho");
            // Excluded for every position.
            resultIgnoreList.Add("Rho");
            // Excluded for every position.
            resultIgnoreList.Add("ACrit");
            // Excluded for every position.
            resultIgnoreList.Add("CRdc_VRdMax");
            // Excluded for every position.
            resultIgnoreList.Add("VRdcAddDeltaVEd");
            // Excluded for every position.
            resultIgnoreList.Add("ls_ACrit");
            // Excluded for every position.
            resultIgnoreList.Add("ucrit_ls_ACrit");
            // Excluded for every position.
            resultIgnoreList.Add("vRdc1_m2");
            // Excluded for every position.
            resultIgnoreList.Add("vmin_Factor");
            // Excluded for every position.
            resultIgnoreList.Add("vmin_m2");
            // Excluded for every position.
            resultIgnoreList.Add("Acrit_lsw");
            // Excluded for every position.
            resultIgnoreList.Add("VRdc_a");
            // Excluded for every position.
            resultIgnoreList.Add("VRdc_aAddDeltaVEd");
            // Excluded for every position.
            resultIgnoreList.Add("vRdc_a_m2");
            // Excluded for every position.
            resultIgnoreList.Add("vmin_a_m2");
            // Excluded for every position.
            resultIgnoreList.Add("LsAvailable");
            // Excluded for every position.
            resultIgnoreList.Add("LsReq");
            // Excluded for every position.
            resultIgnoreList.Add("UAvailable");
            // Excluded for every position.
            resultIgnoreList.Add("UReq");
            // Excluded for every position.
            resultIgnoreList.Add("VEdM");
            // Excluded for every position.
            resultIgnoreList.Add("VRdCtM");
            // Excluded for every position.
            resultIgnoreList.Add("BoundProofIsSuccess");
            // Excluded for every position.
            resultIgnoreList.Add("Product");
            // Excluded for every position.
            resultIgnoreList.Add("Status");
            // Excluded for every position.
            resultIgnoreList.Add("IsDataWritingBack");
            // Excluded for every position.
            resultIgnoreList.Add("IsRepeated");
            // Excluded for every position.
            resultIgnoreList.Add("RhoProvider");
            // Excluded for every position.
            resultIgnoreList.Add("IsOk");
            // Excluded for every position.
            resultIgnoreList.Add("ErrorCode");
            // Excluded for every position.
            resultIgnoreList.Add("IsEdgeDown");
            // Excluded for every position.
            resultIgnoreList.Add("IsEdgeLeft");
            // Excluded for every position.
            resultIgnoreList.Add("IsEdgeRight");
            // Excluded for every position.
            resultIgnoreList.Add("IsEdgeUp");
            // Excluded for every position.
            resultIgnoreList.Add("ReqRohBondProof15d");
            // Excluded for every position.
            resultIgnoreList.Add("minRohDIN4149");
            // Excluded for every position.
            resultIgnoreList.Add("vorhRohDIN4149");
            // Excluded for every position.
            resultIgnoreList.Add("VRdcMaxPreFactor");
            // Excluded for every position.
            resultIgnoreList.Add("IsManualInputMaxGirdBesidesCount");
            // Excluded for every position.
            resultIgnoreList.Add("IsManualInputMaxGirdFrontCount");
            // Excluded for every position.
            resultIgnoreList.Add("MaxGirdBesidesCount");
            // Excluded for every position.
            resultIgnoreList.Add("MaxGirdFrontCount");
            // Excluded for every position.
            resultIgnoreList.Add("BoundProofLatticeGirderAgainstShearSummary");
            // Excluded for every position.
            resultIgnoreList.Add("ArrangeFdbIIConstructively");
            // Excluded for every position.
            resultIgnoreList.Add("MinLatticeGirderLength");
            // Excluded for every position.
            resultIgnoreList.Add("JointWidth");
            // Excluded for every position. The AsC branch below adds this name again, which has no
            // effect because only Contains is checked.
            resultIgnoreList.Add("l_bar_x");
            // Excluded for every position, and added again in the AsC branch below.
            resultIgnoreList.Add("l_bar_y");
            // Excluded for every position.
            resultIgnoreList.Add("l_bar_x_Formula");
            // Excluded for every position.
            resultIgnoreList.Add("l_bar_y_Formula");
            // Excluded for every position.
            resultIgnoreList.Add("l_bar_x_Slablength");
            // Excluded for every position.
            resultIgnoreList.Add("l_bar_y_Slablength");
            // Excluded for every position.
            resultIgnoreList.Add("l_bar_x_Slablength_Formula");
            // Excluded for every position.
            resultIgnoreList.Add("l_bar_y_Slablength_Formula");
            // Excluded for every position.
            resultIgnoreList.Add("ElementStaggering");
            // Excluded for every position.
            resultIgnoreList.Add("DiameterTransverseReinforcement");
            // Excluded for every position.
            resultIgnoreList.Add("DiameterLongitudinalReinforcement");

            // Ermüdungsnachweis
            resultIgnoreList.Add("IsFatigueDesign");
            // Fatigue results are excluded for every position.
            resultIgnoreList.Add("Min_VEd_fat");
            // Fatigue result, excluded.
            resultIgnoreList.Add("Max_VEd_fat");
            // Fatigue result, excluded.
            resultIgnoreList.Add("NumberOfLoadCycles");
            // Fatigue result, excluded.
            resultIgnoreList.Add("Is_As_necessary_fat");
            // Fatigue result, excluded.
            resultIgnoreList.Add("k_Fat_VRdc");
            // Fatigue result, excluded.
            resultIgnoreList.Add("beta_x_max_Ved_Div_VRdc");
            // Fatigue result, excluded.
            resultIgnoreList.Add("k_Add_045_x_beta_x_minVed_Div_VRdc");
            // Fatigue result, excluded.
            resultIgnoreList.Add("k_Fat_VRdmax");
            // Fatigue result, excluded.
            resultIgnoreList.Add("beta_x_max_Ved_Div_VRdmax");
            // Fatigue result, excluded.
            resultIgnoreList.Add("k_Add_045_x_beta_x_minVed_Div_VRdmax");
            // Fatigue result, excluded.
            resultIgnoreList.Add("k_Fat_VRdc_out");
            // Fatigue result, excluded.
            resultIgnoreList.Add("betaRed_x_max_Ved_Div_VRdc_out");
            // Fatigue result, excluded.
            resultIgnoreList.Add("k_Add_045_x_betaRed_x_minVed_Div_VRdc_out");
            // Fatigue result, excluded.
            resultIgnoreList.Add("Is_VRdmaxFatGreaterAllowed");
            // Fatigue result, excluded.
            resultIgnoreList.Add("Gamma_fat");
            // Fatigue result, excluded.
            resultIgnoreList.Add("Delta_Sk");
            // Fatigue result, excluded.
            resultIgnoreList.Add("DeltaSigmaRsk");
            // Fatigue result, excluded.
            resultIgnoreList.Add("As_req_fat");
            // Fatigue result, excluded.
            resultIgnoreList.Add("LatticeGirderHeightsFreely");
            // Fatigue result, excluded.
            resultIgnoreList.Add("VRdc_out_fat"); // Anzeigewert
            // Fatigue result, excluded.
            resultIgnoreList.Add("IsSimultaneouslyStaticAndFatigueLoading");

            // Fehlerunterdrückung bei der Bewehrung 
            resultIgnoreList.Add("IsSkipBoundproofErrors");

            // Für FDB II-D (PRIRIRA) irrelevant
            resultIgnoreList.Add("lout");
            // Excluded under the heading above.
            resultIgnoreList.Add("lcrit");
            // Excluded under the same heading.
            resultIgnoreList.Add("BetaRedEQBeta");
            // Excluded under the same heading.
            resultIgnoreList.Add("ParallelAligned");

            // Finds a calculation property named exactly Is_As_necessary, or null if the
            // calculation type has none.
            PropertyInfo requiredProperty = hdbMemberList.Where(pet => pet.Name == "Is_As_necessary").FirstOrDefault();

            // Both flags default to true, so without the property the required-reinforcement
            // results stay compared.
            bool As_useReinforcementRatio = true;
            // Default when the calculation type has no Is_As_necessary property.
            bool Is_As_necessary = true;
            // Both flags are read only when the calculation exposes the property.
            if (requiredProperty != null)
            {
                // The calculated flag for this position.
                Is_As_necessary = (bool)requiredProperty.GetValue(calc, null);
                // The Excel flag is read through a property with the same name on the Excel
                // position.
                As_useReinforcementRatio = (bool)excelPosition.GetType().GetProperty(requiredProperty.Name).GetValue(excelPosition, null);
        }


            // Wenn As_useReinforcementRatio == true bedeutet es As = As,unten = As,oben = As,nom = As1cm, 
            // dann setz ich den Wert nur dann auf Null, wenn Is_As_necessary = false ist
            // Ansonsten kann es sein, dass in Ptica und auch in FDBII-D(PRIRIRA) mit 0 gerechnet wird. Dann würde sich dort das Risikoprofil ändern 
            if (Math.Abs(excelPosition.AsC + 1) < 0.0001) // Ist kein normaler Plattencheck
            {
                // AsC equal to -1 (within 0.0001) on the Excel side removes AsC and the two l_bar
                // values from this position's comparison.
                resultIgnoreList.Add("AsC");
                // Excluded only when Excel AsC is -1.
                resultIgnoreList.Add("l_bar_x");
                // Excluded only when Excel AsC is -1.
                resultIgnoreList.Add("l_bar_y");
            }

            // The required-reinforcement results are excluded only when both flags are false. The
            // non-short-circuit & gives the same result as && for bools.
            if ( !Is_As_necessary & !As_useReinforcementRatio)
            {
                // Excluded only when both flags are false.
                resultIgnoreList.Add("As_Req");
                // Excluded only when both flags are false.
                resultIgnoreList.Add("ua_req");
                // Excluded only when both flags are false.
                resultIgnoreList.Add("ls_req");
                // Excluded only when both flags are false.
                resultIgnoreList.Add("BetaRed_req");
            }

            #region Not Implemented Results

            // The position is cast to HDBPosition here. Without shear verification, the bond-proof
            // ring list and its length are not compared.
            if (!(position as HDBPosition).Pririra.VerificationOfShear)
            {
                // Skipped when shear is not verified.
                resultIgnoreList.Add("BoundProofList");
                // Skipped when shear is not verified.
                resultIgnoreList.Add("l_sw_BondProof");
            }

            #endregion

            // Removes properties of any other type. RemoveAt(i--) makes the next pass look at the
            // same index, which now holds the following element. For example, removing index 2 of
            // [a, b, c, d] leaves d at index 2, and d is checked next.
            for (int i = 0; i <= hdbMemberList.Count - 1; i++)
            {
                // The property at the current index, tested against the allowed types.
                PropertyInfo p = hdbMemberList[i];

                // These six types are the ones the per-property Compare can handle.
                if (p.PropertyType != typeof(bool)
                    && p.PropertyType != typeof(double)
                    && p.PropertyType != typeof(int)
                    && p.PropertyType != typeof(string)
                    && p.PropertyType != typeof(List<double>)
                    && p.PropertyType != typeof(IList<IBondProofValues>)
                    ) { hdbMemberList.RemoveAt(i--); }
            }


            // Each remaining, non-ignored property is compared separately. Mismatches are logged
            // inside, so one failure does not stop the rest.
            foreach (PropertyInfo member in hdbMemberList)
            {
                // Case-sensitive membership test on the ignore list.
                if (!resultIgnoreList.Contains(member.Name))
                {
                    // The position name is passed as the prefix used in assertion messages.
                    Compare((object)calc, excelPosition, member, string.Format("{0}", excelPosition.Name));
                }
            }
        }

        /// <summary>
        /// Compares one property by name between the calculation object and the Excel position.
        /// Doubles use a per-property tolerance, List&lt;double&gt; is compared element by element,
        /// BoundProofList goes to a ring-wise check, and other types use equality. Every exception
        /// is caught and becomes a log line when the calculation status is OK and Excel u0 is not
        /// -1. Otherwise it is dropped, and it is never rethrown.
        /// </summary>
        private void Compare(object hdb, ExcelPosition exc, PropertyInfo property, string fqpn)
        {
            // Looks up the Excel property by the same name. A null result fails the IsNotNull
            // check below.
            PropertyInfo excProp = exc.GetType().GetProperty(property.Name);
            try
            {
                // The message includes the calculated value, so a missing Excel column still shows
                // what was expected to be compared.
                Assert.IsNotNull(excProp, string.Format("{0} not found on ExcelPosition. HDB-Value: {1}", property.Name, property.GetValue(hdb, null)));

                // Doubles are compared with a tolerance from getDelta, based on the property name
                // and the Excel value.
                if (property.PropertyType == typeof(double))
                {
                    // Reads the calculated value.
                    double hdbValue = (double)property.GetValue(hdb, null);
                    // Reads the expected Excel value.
                    double excValue = (double)excProp.GetValue(exc, null);
                    // The tolerance depends on the property and the Excel value.
                    double delta = exc.getDelta(property.Name, excValue);
                    // Fails if |excValue - hdbValue| exceeds the tolerance.
                    Assert.AreEqual(excValue, hdbValue, delta, string.Format("{0}.{1}", fqpn, property.Name));
                }
                else if (property.PropertyType == typeof(List<double>))
                {
                    // Reads the calculated list.
                    List<double> hdbValues = (List<double>)property.GetValue(hdb, null);
                    // Reads the expected Excel list.
                    List<double> excValues = (List<double>)excProp.GetValue(exc, null);

                    // Only the shorter length is compared. For example, with 5 calculated and 3
                    // Excel values, only indices 0 to 2 are checked, and a length difference is
                    // not reported.
                    for (int i = 0; i < Math.Min(hdbValues.Count, excValues.Count); i++)
                    {
                        // The tolerance is computed again for each element from that element's
                        // Excel value.
                        double delta = exc.getDelta(property.Name, excValues[i]);
                        // IndexName supplies the element label used in the failure message.
                        Assert.AreEqual(excValues[i], hdbValues[i], delta, string.Format("{0}.{1}({2})", fqpn, property.Name, exc.IndexName(property.Name, i)));
                    }
                }
                else if (property.Name == "BoundProofList")
                {
                    // Reads the calculated bond-proof rings.
                    IList<IBondProofValues> hdbValues = (IList<IBondProofValues>)property.GetValue(hdb, null);
                    // Reads the expected Excel bond-proof rings.
                    IList<IBondProofValues> excValues = (IList<IBondProofValues>)excProp.GetValue(exc, null);

                    // This call does its own logging and never throws assertion failures back to
                    // here.
                    CompareBoundProofList(exc, hdbValues, excValues, fqpn, property.Name);
                }
                else
                {
                    // Other types (bool, int, string) are compared with object equality of the
                    // boxed values.
                    Assert.AreEqual(excProp.GetValue(exc, null), property.GetValue(hdb, null), string.Format("{0}.{1}", fqpn, property.Name));
                }
            }
            catch (Exception ex)
            {
                // The strategy is resolved again, in the same two ways as in Compare, to read its
                // status.
                Calculation.ETA.CalculationEU calc = CalculationService.PririraCalculationStrategy as Calculation.ETA.CalculationEU;
                if (calc == null)
                    calc = (CalculationService.PririraCalculationStrategy as IDesignCodeMultipleCalculation).StaticCalculation as Calculation.ETA.CalculationEU;

                // Logs only when the calculation reports OK and Excel u0 is not -1. For example, a
                // failed calculation or u0 = -1 swallows the mismatch silently.
                if (calc.Status.OK && Math.Abs(exc.u0 + 1) > 0.0001)  
                {
                    // Opens in append mode, so every mismatch of the run goes into one file. That
                    // file is what fails the test.
                    using (TextWriter writer = File.AppendText(LOG_PATH))
                    {
                        // MessageText formats the assertion message for the log.
                        writer.WriteLine(MessageText(ex.Message));
                        // Counts one deviation per logged line.
                        errorCount++;
                    }
                }
            }
        }

        /// <summary>
        /// Compares the first rings of the bond-proof lists, at most 8 and never more than the
        /// calculated list has. Each ring value is compared in its own try block, so a mismatch or
        /// an exception in one value still lets the others be checked. Every failure goes through
        /// tryLogExcWarning, which logs only when the calculation status is OK and Excel u0 is not
        /// -1.
        /// </summary>
        private void CompareBoundProofList(ExcelPosition exc, IList<IBondProofValues> hdb, IList<IBondProofValues> excel, string fqpn, string propertyName)
        {
            // Shares the same log condition and counter as the per-property Compare.
            Action<Exception> tryLogExcWarning = delegate (Exception e)
            {
                // Resolves the strategy in the same two ways as in Compare, to read its status.
                Calculation.ETA.CalculationEU calc = CalculationService.PririraCalculationStrategy as Calculation.ETA.CalculationEU;
                if (calc == null)
                    calc = (CalculationService.PririraCalculationStrategy as IDesignCodeMultipleCalculation).StaticCalculation as Calculation.ETA.CalculationEU;

                // Logs only when the calculation status is OK and Excel u0 is not -1.
                if (calc.Status.OK &&  Math.Abs(exc.u0 + 1) > 0.0001)  
                {
                    // Appends to the same deviation log.
                    using (TextWriter writer = File.AppendText(LOG_PATH))
                    {
                        // MessageText formats the failure message for the log.
                        writer.WriteLine(MessageText(e.Message));
                        // Counts the deviation.
                        errorCount++;
                    }
                }
            };

            // If the calculated list has 10 rings, only rings 1 to 8 are compared. If the Excel
            // list is shorter, excel[i] throws ArgumentOutOfRangeException, which the catch logs
            // like a mismatch.
            for (int i = 0; i < Math.Min(hdb.Count, 8); i++)
            { // vergleiche die ersten 8
                // Bug.20157 - Inkorrekte Beschriftung von Wert z
                // Auszuschließende Werte:
                // v_ctm , v_cdm, v_sk, vsy_RsK:  inkorrekte Einheit ausgewiesen
                // v_modem,v_sy_MT,kslTerm: redundante Joint
                try
                {
                    // Each comparison uses a fixed tolerance of 0.01 in the stated unit (mm here).
                    // The message numbers rings from 1, so index 0 is reported as "1. Ring".
                    Assert.AreEqual(excel[i].z.get_Value(Linear.mm), hdb[i].z.get_Value(Linear.mm), 0.01, string.Format("{0}.{1}[{2}. Ring].z", fqpn, propertyName, i+1));
                }
                catch (Exception e1)
                {
                    // Logs the failure if the conditions hold and goes on to the next value.
                    tryLogExcWarning(e1);
                }

                try
                {
                    // Compared in MPa with a tolerance of 0.01.
                    Assert.AreEqual(excel[i].vRd_c.get_Value(Distributedload.MPa), hdb[i].vRd_c.get_Value(Distributedload.MPa), 0.01, string.Format("{0}.{1}[{2}. Ring].vRd,c", fqpn, propertyName, i+1));
                }
                catch (Exception e1)
                {
                    // Logs the failure if the conditions hold and goes on.
                    tryLogExcWarning(e1);
                }

                try
                {
                    // Compared in MPa with a tolerance of 0.01.
                    Assert.AreEqual(excel[i].vRd_sy_MT.get_Value(Distributedload.MPa), hdb[i].vRd_sy_MT.get_Value(Distributedload.MPa), 0.01, string.Format("{0}.{1}[{2}. Ring].v_Rd,sy,MT", fqpn, propertyName, i+1));
                }
                catch (Exception e1)
                {
                    // Logs the failure if the conditions hold and goes on.
                    tryLogExcWarning(e1);
                }
                try
                {
                    // Compared in mm with a tolerance of 0.01.
                    Assert.AreEqual(excel[i].lu.get_Value(Linear.mm), hdb[i].lu.get_Value(Linear.mm), 0.01, string.Format("{0}.{1}[{2}. Ring].lu", fqpn, propertyName, i+1));
                }
                catch (Exception e1)
                {
                    // Logs the failure if the conditions hold and goes on.
                    tryLogExcWarning(e1);
                }
                try
                {
                    // Compared in mm with a tolerance of 0.01.
                    Assert.AreEqual(excel[i].u.get_Value(Linear.mm), hdb[i].u.get_Value(Linear.mm), 0.01, string.Format("{0}.{1}[{2}. Ring].u", fqpn, propertyName, i+1));
                }
                catch (Exception e1)
                {
                    // Logs the failure if the conditions hold and goes on.
                    tryLogExcWarning(e1);
                }
                try
                {
                    // Compared in mm² with a tolerance of 0.01.
                    Assert.AreEqual(excel[i].Au.get_Value(Surface.mm2), hdb[i].Au.get_Value(Surface.mm2), 0.01, string.Format("{0}.{1}[{2}. Ring].Au", fqpn, propertyName, i+1));
                }
                catch (Exception e1)
                {
                    // Logs the failure if the conditions hold and goes on.
                    tryLogExcWarning(e1);
                }

                try
                {
                    // Compared in MPa with a tolerance of 0.01.
                    Assert.AreEqual(excel[i].ved.get_Value(Distributedload.MPa), hdb[i].ved.get_Value(Distributedload.MPa), 0.01, string.Format("{0}.{1}[{2}. Ring].v_Ed", fqpn, propertyName, i+1));
                }
                catch (Exception e1)
                {
                    // Logs the failure if the conditions hold and goes on.
                    tryLogExcWarning(e1);
                }

                try
                {
                    // The calculated side is derived as v_Ed / v_Rd,max, both in MPa, and compared
                    // with the precomputed Excel ratio. For example, 0.6 / 1.2 = 0.5. If excel[i]
                    // is not an ExcelBondProofValues, the cast gives null and the resulting
                    // exception is logged.
                    Assert.AreEqual( (excel[i] as ExcelBondProofValues).VB_v_Ed_DiV_v_Rdmax , hdb[i].ved.get_Value(Distributedload.MPa) / hdb[i].vrd_max.get_Value(Distributedload.MPa), 0.01, string.Format("{0}.{1}[{2}. Ring].v_Ed/v_Rd,max", fqpn, propertyName, i + 1));
                }
                catch (Exception e1)
                {
                    // Logs the failure if the conditions hold and goes on.
                    tryLogExcWarning(e1);
                }

                try
                {
                    // Compared in MPa with a tolerance of 0.01.
                    Assert.AreEqual(excel[i].vRd_sy_HDB.get_Value(Distributedload.MPa), hdb[i].vRd_sy_HDB.get_Value(Distributedload.MPa), 0.01, string.Format("{0}.{1}[{2}. Ring].v_Rd,sy,FDBII", fqpn, propertyName, i+1));
                }
                catch (Exception e1)
                {
                    // Logs the failure if the conditions hold and goes on.
                    tryLogExcWarning(e1);
                }
                try
                {
                    // Compared in MPa with a tolerance of 0.01.
                    Assert.AreEqual(excel[i].req_vRd_sy_ZT.get_Value(Distributedload.MPa), hdb[i].req_vRd_sy_ZT.get_Value(Distributedload.MPa), 0.01, string.Format("{0}.{1}[{2}. Ring].v_Rd,sy,ZT", fqpn, propertyName, i+1));
                }
                catch (Exception e1)
                {
                    // Logs the failure if the conditions hold and goes on.
                    tryLogExcWarning(e1);
                }
                try
                {
                    // Compared in mm with a tolerance of 0.01.
                    Assert.AreEqual(excel[i].req_Distance_ZT.get_Value(Linear.mm), hdb[i].req_Distance_ZT.get_Value(Linear.mm), 0.01, string.Format("{0}.{1}[{2}. Ring].s_GT", fqpn, propertyName, i + 1));
                }
                catch (Exception e1)
                {
                    // Logs the failure if the conditions hold and goes on.
                    tryLogExcWarning(e1);
                }
            }
        }

        /// <summary>
        /// Prints every EColumnIndex value with its name to the console, one per line.
        /// </summary>
        private void ListEColumnIndex()
        {
            // The cast to int[] requires EColumnIndex to have int as its underlying type.
            foreach (int value in (int[])Enum.GetValues(typeof(EColumnIndex)))
            {
                // The value is right-aligned in a field of width 3.
                Console.WriteLine("{0,3}  {1}", value, (EColumnIndex)value);
            }
        }

        /// <summary>
        /// Appends a summary to the skipped-positions file: the count of positions processed, the
        /// number range, the deviation count, and the excluded position numbers.
        /// </summary>
        private void ListSkippedPositions()
        {
            // Append mode. The static constructor has already deleted any old file, so only this
            // run's summary is in it.
            using (TextWriter writer = File.AppendText(LOG_PATH_SkippedPositions))
            {
                // The format placeholders are used out of order, so {3} (calculationCount) comes
                // first in the sentence.
                writer.WriteLine(string.Format("{3} Berechnungen von Position {0} bis Position {1}. Dabei sind {2} Abweichungen aufgetreten.", startBspNr, endBspNr, errorCount, calculationCount));
                // Names only the log file, not its full path.
                if (File.Exists(LOG_PATH)) { writer.WriteLine(string.Format("Die Abweichungen sind in der Datei \"{0}\" protokolliert.", new FileInfo(LOG_PATH).Name)); }

                // Blank line before the skipped-position count.
                writer.WriteLine("");
                // This count covers only the numbers the Excel factory reported, before duplicates
                // are removed.
                writer.WriteLine(string.Format("Es wurden {0} Positionen übersprungen, weil die Spalte \"Bewehrung\" den Eintrag \"#WERT!\" enthält.", NoCalculationNumbersFormExcel.Count));

                // Same deduplicated, ascending list that the test used to skip positions.
                var calculationExceptionIDs = GetCalculationExceptionIDs();
                // The list block is written only when at least one position was excluded.
                if (calculationExceptionIDs.Count>0)
                {
                    // Blank line before the list header.
                    writer.WriteLine("");
                    // Header for the excluded numbers.
                    writer.WriteLine("Folgende Positionen wurden übersprungen:");
                    // One number per line, in ascending order.
                    calculationExceptionIDs.ForEach(delegate (int n)
                    {
                        // Writes the position number.
                        writer.WriteLine(n.ToString());
                    });
                }
            }
        }
        #endregion

    }
}
#endregion
