/*
 * Checks the ETA-D earthquake calculation against reference values stored in an Excel workbook,
 * position by position. The class setup turns the workbook's data rows into in-memory positions,
 * saves them as an .hdb file, and builds two dictionaries keyed by position name: one of
 * calculation positions and one of Excel positions. The test method walks the Excel keys in order.
 * For each earthquake position it runs the calculation and compares every public scalar or list
 * property of the resulting CalculationEU with the Excel property of the same name, apart from a
 * long exclusion list. Mismatches are written to a desktop log rather than thrown. The test fails
 * if that log exists, or if either dictionary still holds entries at the end.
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
using ProFi.Contracts;
using ProFi.Project;
using Microsoft.VisualStudio.TestTools.UnitTesting;
using System.Windows.Forms;

namespace Pririra.ExcelUnitTests.ETA_D_Earthquake {

    [TestClass]
    public class ExcelTest : ExcelTestBase {

        #region constructors

        /// <summary>
        /// Runs once, before ClassInit reads XlsFileName and ExcelDataRootGenerator. It fixes the
        /// design code and the inclusive workbook row range 9..1987 that both the generator and the
        /// later ExcelPositionFactory use. Deleting both logs here means only this run's deviations
        /// can make the final File.Exists assert fail; File.Delete does not throw when a file is
        /// absent.
        /// </summary>
        static ExcelTest() {
            XlsFileName = "FDB_II_Unit_Tests_PRIRIRA.xlsm";
            ExcelDataRootGenerator = new ExcelDataRootGenerator();
            ExcelDataRootGenerator.DesignCode = "ETAD";
            ExcelDataRootGenerator.FirstDataRowNumber = 9;
            ExcelDataRootGenerator.LastDataRowNumber = 1987;
            File.Delete(LOG_PATH);
            File.Delete(LOG_PATH_SkippedPositions);
        }

        public ExcelTest() { }
        #endregion

        #region public static properties
        /// <summary>
        /// Workbook name only; ClassInit joins it to UnitTestProperties.Directory and an
        /// "ExcelTests" subfolder.
        /// </summary>
        public static string XlsFileName { get; set; }
        /// <summary>
        /// Shared by ClassInit (SaveAsHDB) and loadExcPositions (row range), so both read the same
        /// rows.
        /// </summary>
        public static ExcelDataRootGenerator ExcelDataRootGenerator{get;set;}

        #endregion

        #region public properties
        public TestContext TestContext {
            get { return m_testContextInstance; }
            set { m_testContextInstance = value; }
        }
        public ProFi.Contracts.IViewController ViewController { get; set; }

        public ICalculationService CalculationService { get; set; }

        public IRequestService Request { get; set; }

        public IOptionsService OptionsService { get; set; }
        #endregion

        #region protected fields

        /// <summary>
        /// Option ID that calculation_Requesting picks when an options request is raised; the test
        /// sets it to "Cancel".
        /// </summary>
        protected string OptionAnswer = string.Empty;
        /// <summary>
        /// Fixed answers for yes/no requests, keyed by request ID; calculation_Requesting leaves
        /// requests with IDs not in here unanswered.
        /// </summary>
        protected Dictionary<string, YesNoRequest> YesNoAnswers = new Dictionary<string, YesNoRequest>();
        #endregion

        #region protected static fields
        /// <summary>
        /// Calculation positions keyed by position name, filled by loadHDBPositions; the test
        /// removes each entry as it goes, so anything left at the end has no Excel counterpart.
        /// </summary>
        protected static Dictionary<string, IBasePosition> m_hdbPositionDictionary;

        /// <summary>
        /// Excel reference positions keyed by name, filled by loadExcPositions; the test also
        /// drains this, and its key order drives the comparison loop.
        /// </summary>
        protected static Dictionary<string, ExcelPosition> m_excPositionDictionary;

        /// <summary>
        /// Deviation log on the desktop; its existence after the run is what fails the test, so
        /// each logged mismatch counts as a failure.
        /// </summary>
        protected static string LOG_PATH = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), "ExcelTest.FDB II-D (Erdbeben).txt");
        /// <summary>
        /// Summary file written by ListSkippedPositions; it is appended to, never checked by an
        /// assert.
        /// </summary>
        protected static string LOG_PATH_SkippedPositions = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), "ExcelTest.FDB II-D (Erdbeben) (übersprungene Positionen).txt");
        #endregion

        #region private
        private TestContext m_testContextInstance;
        /// <summary>
        /// Holds the ID of the most recent request seen by calculation_Requesting.
        /// </summary>
        private string RequestingID;
        /// <summary>
        /// Position numbers the ExcelPositionFactory reported as not calculable;
        /// GetCalculationExceptionIDs turns them into the skip list.
        /// </summary>
        private static List<int> NoCalculationNumbersFormExcel;
        protected int startBspNr;
        protected int endBspNr;
        /// <summary>
        /// Counts entries written to LOG_PATH by the Compare methods; reported in the summary only.
        /// </summary>
        private int errorCount;
        /// <summary>
        /// Incremented once per loop pass in the test, including positions that are then skipped or
        /// are not earthquake cases.
        /// </summary>
        private int calculationCount;
        #endregion

        #region initialization

        [ClassInitialize]
        public static void ClassInit(TestContext testContext) {
            // Sets the bound-proof data flag before any position is generated or calculated;
            // ClassCleanup sets it again.
            ProgramProperties.UseOldBoundProofData = false;
            // productName is a static field, so the target object passed to SetValue is ignored;
            // the field is overwritten so Application.ProductName yields "HDB" for the rest of the
            // run.
            typeof(Application).GetField("productName", BindingFlags.Static | BindingFlags.NonPublic | BindingFlags.Public).SetValue(Application.ProductName, "HDB");
            typeof(Application).GetField("productVersion", BindingFlags.Static | BindingFlags.NonPublic | BindingFlags.Public);
            // With no test context, neither dictionary is created and nothing is loaded.
            if (testContext != null) {
                var dir = UnitTestProperties.Directory;
                m_hdbPositionDictionary = new Dictionary<string, IBasePosition>();
                m_excPositionDictionary = new Dictionary<string, ExcelPosition>();
                // Set before generation so the positions created from the workbook carry this tag.
                StructurePosition.PositionTag = "HDB_CALCULATION";
                var xlsFileName = Path.Combine(UnitTestProperties.Directory, "ExcelTests", XlsFileName);
                if (File.Exists(Path.Combine(dir, xlsFileName))) {
                    // Clears the data root first, so after generation it holds only the positions
                    // built from the workbook.
                    ApplicationServices.getSingletonService<IDataElementService>().Root.Clear();
                    // Swaps the extension after the last dot, e.g.
                    // "FDB_II_Unit_Tests_PRIRIRA.xlsm" becomes "FDB_II_Unit_Tests_PRIRIRA.hdb".
                    var fileName = xlsFileName.Substring(0, xlsFileName.LastIndexOf('.')) + ".hdb";
                    // Fills the data element service's root from the workbook rows; the lines
                    // after this depend on that root being populated.
                    ExcelDataRootGenerator.SaveAsHDB(ApplicationServices.getSingletonService<IDataElementService>(), xlsFileName);
                    ApplicationServices.getSingletonService<IDataElementService>().Root.Save(Path.Combine(UnitTestProperties.Directory, fileName));
                    // An empty name means loadHDBPositions does not reload from disk and reads the
                    // in-memory root just generated.
                    loadHDBPositions(string.Empty);
                    // Reads the same workbook again, this time as reference values, using the same
                    // row range as the generator.
                    loadExcPositions(xlsFileName);
                }
            }
        }

        /// <summary>
        /// Optionally loads the root from a file, then flattens its component tree into
        /// m_hdbPositionDictionary. The dictionary is cleared first, so it reflects only the
        /// current root.
        /// </summary>
        protected static void loadHDBPositions(string fileName) {
            var root = ApplicationServices.getSingletonService<IDataElementService>().Root;
            if (!string.IsNullOrEmpty(fileName)) {
                root.Load(fileName);
            }
            var positions = getPositions(root.RootComponent);
            m_hdbPositionDictionary.Clear();
            // Each collected position is cast to HDBPosition, and Add throws on a duplicate name,
            // so names must be unique across the whole tree.
            foreach (HDBPosition pos in positions) {
                m_hdbPositionDictionary.Add(pos.Name, pos);
            }
        }

        /// <summary>
        /// Builds ExcelPosition objects for the configured rows and keeps the factory's list of
        /// non-calculable numbers for the skip list. Add throws on duplicate position names.
        /// </summary>
        protected static void loadExcPositions(string fileName) {
            var exloader = new ExcelPositionFactory() {
                FirstDataRowNumber = ExcelDataRootGenerator.FirstDataRowNumber,
                LastDataRowNumber = ExcelDataRootGenerator.LastDataRowNumber
            };
            var positions = exloader.LoadFile(fileName);
            NoCalculationNumbersFormExcel = exloader.NoCalculationNumbers;
            m_excPositionDictionary.Clear();
            foreach (ExcelPosition position in positions) {
                m_excPositionDictionary.Add(position.Name, position);
            }
        }


        /// <summary>
        /// Depth-first walk: positions are added in list order, and nested components are expanded
        /// at the point where they appear. Nodes that are neither type are ignored, and a null
        /// component yields an empty list.
        /// </summary>
        private static IList<IBasePosition> getPositions(StructureComponent component) {
            var positions = new List<IBasePosition>();
            if (component != null) {
                foreach (var n in component.List) {
                    if (n is IBasePosition) {
                        positions.Add((IBasePosition)n);
                    } else if (n is StructureComponent) {
                        positions.AddRange(getPositions((StructureComponent)n));
                    }
                }
            }
            return positions;
        }

        /// <summary>
        /// Cleanup overload of ClassInit, distinguished by its lack of parameters; it tears down
        /// the application services singleton after all tests of the class.
        /// </summary>
        [ClassCleanup]
        public static void ClassInit() {
            ProgramProperties.UseOldBoundProofData = false;
            ApplicationServices.Destroy();
        }

        /// <summary>
        /// Resolves the services afresh before each test and prepares the plus service. Compare
        /// relies on ViewController and CalculationService set here.
        /// </summary>
        [TestInitialize]
        public void MyTestInitialize() {
            ViewController = ApplicationServices.GetInstance().GetService<ProFi.Contracts.IViewController>();
            CalculationService = ApplicationServices.GetInstance().GetService<ICalculationService>();
            Request = (IRequestService)ApplicationServices.GetInstance().GetService(typeof(IRequestService));
            ViewController.Refresh();
            var plusService = (IPlusService)ApplicationServices.GetInstance().GetService(typeof(IPlusService));
            // The plus service is unlocked with the stored password before being enabled.
            plusService.WillUnlock(Password.GetPassword());
            plusService.Enabled = true;
            // Private instance field reached through reflection. When the field exists it is set
            // to true; when it does not, the step is skipped silently.
            FieldInfo isErrorAsWarning = plusService.GetType().GetField("isErrorAsWarning", BindingFlags.NonPublic | BindingFlags.Instance);
            if (isErrorAsWarning != null) {
                isErrorAsWarning.SetValue(plusService, true);
            }
            OptionsService = ApplicationServices.GetInstance().GetService<IOptionsService>();
        }
        #endregion


        /// <summary>
        /// Handler for IRequestService.Requesting, so calculations get scripted answers instead of
        /// interactive ones. Yes/no requests take the answer stored under their ID. Options
        /// requests take the first option whose ID equals OptionAnswer. If nothing matches, no
        /// answer is set.
        /// </summary>
        protected void calculation_Requesting(object sender, RequestEventArgs e) {
            // lest den Angeforderten-Typen aus
            this.RequestingID = e.Request.ID;
            if (e.Request is IRequest<YesNoRequest>) {
                if (YesNoAnswers.ContainsKey(e.Request.ID)) {
                    ((IRequest<YesNoRequest>)e.Request).Answer = YesNoAnswers[(e.Request.ID)];
                }
            } else if (e.Request is IOptionsRequest) {
                IOptionsRequest optionsRequest = (IOptionsRequest)e.Request;
                for (int i = 0; i <= optionsRequest.Options.Count - 1; i++) {
                    if (optionsRequest.Options[i].ID == OptionAnswer) {
                        ((IRequest<IRequestOption>)optionsRequest).Answer = optionsRequest.Options[i];
                        return;
                    }
                }
            }
        }

        [TestMethod]
        [TestCategory("FDB II - Exceltests")]
        public void Compare_ETA_D_Earthquake() {
            errorCount = 0;
            // The handler is attached when the test starts, before any calculation is triggered,
            // so every request raised during Compare gets a scripted answer.
            Request.Requesting += new IRequesting.RequestingEventHandler(calculation_Requesting);
            YesNoAnswers.Clear();
            // Every scripted yes/no request is answered Yes, so the calculation carries on through
            // these prompts.
            YesNoAnswers.Add("RohGreaterEqualMinRoh", YesNoRequest.Yes);
            YesNoAnswers.Add("VEdGreaterVRdmaxIncreaseRoh", YesNoRequest.Yes);
            YesNoAnswers.Add("ContinuousPerimeterIsNotPossible", YesNoRequest.Yes);
            YesNoAnswers.Add("ContinuousPerimeterIsPossible", YesNoRequest.Yes);
            YesNoAnswers.Add("BondProofLatticeGriderDistanceToSmallSwitchToFDBII", YesNoRequest.Yes);
            OptionAnswer = "Cancel";
            // Collects assertion failures that escape Compare; the final assert fails if any were
            // collected.
            var asserts = new List<AssertFailedException>();
            startBspNr = 1;
            // Upper bound is the PositionNumber of the last entry enumerated from the dictionary,
            // so with startBspNr = 1 the whole loaded range is in scope.
            endBspNr = m_excPositionDictionary.Last().Value.PositionNumber;
            var except = GetCalculationExceptionIDs();
            // Iterates over a copy of the keys because the finally block removes entries from the
            // dictionaries while the loop runs.
            var excList = new List<string>(m_excPositionDictionary.Keys);
            while (excList.Count > 0) {
                string fqpn = excList[0];
                calculationCount++;
                try {
                    var exc = m_excPositionDictionary[excList[0]];
                    // Each Excel name must also exist among the calculation positions; otherwise
                    // this lookup throws KeyNotFoundException, which the catch below does not
                    // handle, and the test ends.
                    var hdb = m_hdbPositionDictionary[fqpn];
                    var positionNumber = exc.PositionNumber;
                    // Positions outside the range or on the skip list are not compared, but the
                    // finally block still removes them, so the emptiness asserts still hold.
                    if (positionNumber >= startBspNr && positionNumber <= endBspNr && !except.Contains(positionNumber)) {
                        // Only rows flagged as earthquake cases are calculated and compared here.
                        if (exc.Erdbeben) {
                            Compare(hdb, exc);
                        }
                    }
                } catch (AssertFailedException e) {
                    // A failure is recorded only when neither AsC nor u0 equals the value -1
                    // within 0.0001. For example, AsC = -1.0 gives |−1.0 + 1.0| = 0, so that
                    // position's failure is dropped.
                    if ((Math.Abs(m_excPositionDictionary[excList[0]].AsC + 1.0) > 0.0001) &
                        (Math.Abs(m_excPositionDictionary[excList[0]].u0 + 1.0) > 0.0001)) {
                        asserts.Add(e);
                        Console.WriteLine("Assert failed on {0}:\\t{1}", fqpn, e.Message);
                    }
                } finally {
                    // Removes the position from both dictionaries whatever happened above, so each
                    // name is visited exactly once and the closing asserts can detect unmatched
                    // names.
                    if (m_hdbPositionDictionary.ContainsKey(fqpn)) {
                        m_hdbPositionDictionary.Remove(fqpn);
                    }
                    if (m_excPositionDictionary.ContainsKey(fqpn)) {
                        m_excPositionDictionary.Remove(fqpn);
                    }
                    excList.RemoveAt(0);

                }
            }
            // The summary is written only when at least one deviation was logged during this run.
            if (File.Exists(LOG_PATH)) {
                ListSkippedPositions();
            }
            // Any Excel name left over would mean the loop did not consume it; any calculation
            // name left over has no Excel row of the same name.
            Assert.AreEqual(0, m_excPositionDictionary.Keys.Count, "remaining excel positions");
            Assert.AreEqual(0, m_hdbPositionDictionary.Keys.Count, "remaining hdb positions");
            Assert.IsFalse(File.Exists(LOG_PATH), $"Fehler in der Datei: \"{LOG_PATH}\" dokumentiert.");
            Assert.IsFalse(asserts.Count > 0, "Test failed");
            // Resets a shared static on the strategy class; this line is reached only when all
            // asserts above pass.
            LatticeGirderArrangementStrategyCase9.default_nom_cr = 0;
        }

        /// <summary>
        /// Runs the calculation for one position and compares the resulting CalculationEU with the
        /// Excel row property by property. The properties compared are the public ones of type
        /// bool, double, int, string, List&lt;double&gt; or IList&lt;IBondProofValues&gt;, minus
        /// the exclusion list built here, which depends on UnitCase, AsC, Is_As_necessary and
        /// VerificationOfShear. Each compared property goes to the four-argument Compare, which
        /// logs mismatches instead of throwing.
        /// </summary>
        void Compare(IBasePosition position, ExcelPosition excelPosition) {
            // Berechne die Probe mit der aktuellen FDB II zum Vergleich
            ViewController.Model = (SellaVia.Common.IModel)position;
            CalculationService.Start();
            // The strategy is either a CalculationEU itself or a MultipleCalculation whose
            // SeismicCalculation is compared; any other strategy type makes the cast on the next
            // branch throw.
            CalculationEU calculationEU = CalculationService.PririraCalculationStrategy as CalculationEU;
            if (calculationEU==null) {
                calculationEU = ((MultipleCalculation)CalculationService.PririraCalculationStrategy).SeismicCalculation as CalculationEU;    
            }
            
            // Properties are read from the runtime type of the calculation object, so members
            // declared on derived types are included as well.
            var pros = new List<PropertyInfo>(calculationEU.GetType().GetProperties());
            var exceptpros = new List<string>();

            exceptpros.Add("GirdersCount");
            exceptpros.Add("StrategyModel");
            exceptpros.Add("DesignCode");
            exceptpros.Add("GeoCase");
            exceptpros.Add("HasOpenings");
            exceptpros.Add("Openings");
            exceptpros.Add("PositionOfEdge");
            exceptpros.Add("LatticeGirderDirection");
            exceptpros.Add("JointParallelToFDB");
            exceptpros.Add("JointPerpendicularToFDB");
            exceptpros.Add("DistanceBesideColumn");
            exceptpros.Add("DistanceToFaceOfColumn");
            exceptpros.Add("IsVerificationOfShearAtTheInterface");
            exceptpros.Add("SlabType");
            exceptpros.Add("p");

            // HDB und EXcel verwenden unterschiedliche Ausgangsformeln. Dadurch sind dieses Werte unterschiedlich Bzw. Randbedingungen werden gesetzt
            exceptpros.Add("Beta");

            // Nur für EU
            exceptpros.Add("DIN4149");

            // Drehkapazität, Eingangsvariable, da sonst andere FDB II verwendet wird, welche auch andere Ergebnisse liefert
            exceptpros.Add("latticeGirderArrangementStrategy");

            // Unterschiede, weil original Formel nicht die Blade-Regelungen herracktende Formel verwendet
            exceptpros.Add("aIsBladeColumn");
            exceptpros.Add("bIsBladeColumn");
            exceptpros.Add("IsBladeColumn");
            exceptpros.Add("a1");
            exceptpros.Add("b1");

            exceptpros.Add("fck");
            exceptpros.Add("fcd");
            exceptpros.Add("fyk");
            exceptpros.Add("fyk_FDBII");
            exceptpros.Add("max_roh");
            exceptpros.Add("ucrit");
            exceptpros.Add("u0_VRd_max");
            exceptpros.Add("vRdc_m_crit");
            exceptpros.Add("vRdc_m_a");
            exceptpros.Add("min_vRdc_m_crit");
            exceptpros.Add("min_vRdc_m_a");
            exceptpros.Add("VRdc_max");
            exceptpros.Add("CRdc_a");

            // Hier optimieren wir im Excel und halten uns bei den Durchstanzberechnungen nicht an den Ablaufplan
            exceptpros.Add("PerimeterType");
            exceptpros.Add("InnerPerimeterType");
            exceptpros.Add("OuterPerimeterType");
            
            // Eta wird nicht vom Excel-Aufruf ausgegeben (weil die Spalte für Lasterhöhung und Probe nicht nebeneinander liegen)
            exceptpros.Add("eta");

            exceptpros.Add("AsReq");
            exceptpros.Add("AsReqUaDelta1cm");
            
            // Der Inhalt des Exceltests unterscheidet sich von dem Inhalt des HDB-Tests, da die Anordnungsvarianten im Exceltest nicht bestimmt werden.
            exceptpros.Add("CircularRingWidths");
            exceptpros.Add("Arrangement");
            exceptpros.Add("DirectionOfLoad");
            exceptpros.Add("UpperLoopOfDiagonals");
            exceptpros.Add("MaxLatticeGirderLength");
            // hA hat unterschiedliche Inhalte der Exceltest und FDB. Im Excel wird auch the Tabelle 2 zur ergänzung verwendet.
            exceptpros.Add("hA_PenetrationDepth");
            exceptpros.Add("ls_prov");
            exceptpros.Add("VRdmax_u0");
            // Anzahl verschiedene Fehlerausgaben Weise. zb Divide by Zero
            exceptpros.Add("ErrorID");
            exceptpros.Add("IsReinforcementRequired");
            // Der VEd wird durch den Faktor verändert,
            exceptpros.Add("VEd_x_BetaFactor");
            exceptpros.Add("LoadIncreaseResults");
            exceptpros.Add("d_crit");
            exceptpros.Add("InnerPerimeter");
            exceptpros.Add("OuterPerimeter");
            exceptpros.Add("kappa");

            // Schräge Formel anderst im Exxcel als Im FDB
            exceptpros.Add("VRdmax_u0_Formula");
            exceptpros.Add("BetaRed");
            exceptpros.Add("MaxRho");
            exceptpros.Add("MinRhoMoments");
            exceptpros.Add("MinRhoMomentsX");
            exceptpros.Add("MinRhoMomentsY");
            exceptpros.Add("Rho");
            exceptpros.Add("ACrit");
            // unterachiedliche Formeln
            exceptpros.Add("CRdc_VRdMax");
            exceptpros.Add("VRdcAddDeltaVEd");
            exceptpros.Add("ls_ACrit");
            exceptpros.Add("ucrit_ls_ACrit");
            exceptpros.Add("vRdc1_m2");
            exceptpros.Add("vmin_Factor");
            exceptpros.Add("vmin_m2");
            exceptpros.Add("Acrit_lsw");
            exceptpros.Add("VRdc_a");
            exceptpros.Add("VRdc_aAddDeltaVEd");
            exceptpros.Add("vRdc_a_m2");
            exceptpros.Add("vmin_a_m2");
            exceptpros.Add("LsAvailable");
            exceptpros.Add("LsReq");
            exceptpros.Add("UAvailable");
            exceptpros.Add("UReq");
            exceptpros.Add("VEdM");
            exceptpros.Add("VRdCtM");
            exceptpros.Add("BoundProofIsSuccess");
            exceptpros.Add("Product");
            exceptpros.Add("Status");
            exceptpros.Add("IsDataWritingBack");
            exceptpros.Add("IsRepeated");
            // Unschöne Powerfunktionen
            exceptpros.Add("RhoProvider");

            exceptpros.Add("IsOk");
            exceptpros.Add("ErrorCode");
            exceptpros.Add("IsEdgeDown");
            exceptpros.Add("IsEdgeLeft");
            exceptpros.Add("IsEdgeRight");
            exceptpros.Add("IsEdgeUp");
            exceptpros.Add("ReqRohBondProof15d");
            exceptpros.Add("minRohDIN4149");
            exceptpros.Add("vorhRohDIN4149");
            exceptpros.Add("l_sw_BondProof");

            //Im Excel werden die Pröfungen bis zu u2-Durchstanznachweis genauer geprüft.
            exceptpros.Add("VRdcMaxPreFactor");
            exceptpros.Add("IsManualInputMaxGirdBesidesCount");
            exceptpros.Add("IsManualInputMaxGirdFrontCount");
            exceptpros.Add("MaxGirdBesidesCount");
            exceptpros.Add("MaxGirdFrontCount");
            exceptpros.Add("BoundProofLatticeGirderAgainstShearSummary");
            exceptpros.Add("ArrangeFdbIIConstructively");
            exceptpros.Add("MinLatticeGirderLength");
            exceptpros.Add("JointWidth");
            exceptpros.Add("l_bar_x");
            exceptpros.Add("l_bar_y");
            exceptpros.Add("l_bar_x_Formula");
            exceptpros.Add("l_bar_y_Formula");
            exceptpros.Add("l_bar_x_Slablength");
            exceptpros.Add("l_bar_y_Slablength");
            exceptpros.Add("l_bar_x_Slablength_Formula");
            exceptpros.Add("l_bar_y_Slablength_Formula");
            exceptpros.Add("ElementStaggering");
            exceptpros.Add("DiameterTransverseReinforcement");
            exceptpros.Add("DiameterLongitudinalReinforcement");

            // Ermüdungsnachweis
            exceptpros.Add("IsFatigueDesign");
            exceptpros.Add("Min_VEd_fat");
            exceptpros.Add("Max_VEd_fat");
            exceptpros.Add("NumberOfLoadCycles");
            exceptpros.Add("Is_As_necessary_fat");
            exceptpros.Add("k_Fat_VRdc");
            exceptpros.Add("beta_x_max_Ved_Div_VRdc");
            exceptpros.Add("k_Add_045_x_beta_x_minVed_Div_VRdc");

            exceptpros.Add("k_Fat_VRdmax");
            exceptpros.Add("beta_x_max_Ved_Div_VRdmax");
            exceptpros.Add("k_Add_045_x_beta_x_minVed_Div_VRdmax");

            exceptpros.Add("k_Fat_VRdc_out");
            exceptpros.Add("betaRed_x_max_Ved_Div_VRdc_out");
            exceptpros.Add("k_Add_045_x_betaRed_x_minVed_Div_VRdc_out");

            exceptpros.Add("Is_VRdmaxFatGreaterAllowed");

            exceptpros.Add("Gamma_fat");
            exceptpros.Add("Delta_Sk");
            exceptpros.Add("DeltaSigmaRsk");
            exceptpros.Add("As_req_fat");
            exceptpros.Add("LatticeGirderHeightsFreely");
            exceptpros.Add("VRdc_out_fat");
            exceptpros.Add("IsSimultaneouslyStaticAndFatigueLoading");
            exceptpros.Add("IsSkipBoundproofErrors");
            // Die Randbedingungen des Öffnungsabstands stimmen nicht. Daher der Parameter überspringen
            exceptpros.Add("lout");
            exceptpros.Add("lcrit");
            exceptpros.Add("BetaRedEQBeta");
            exceptpros.Add("ParallelAligned");

            // Which of the dimension-like properties b, a and u0 are compared depends on the
            // position's UnitCase: 5–7 drop b, 8 drops u0, a and b, and 9 drops u0 and b.
            if (position.Common.UnitCase == 5 || position.Common.UnitCase == 6 || position.Common.UnitCase == 7) {
                exceptpros.Add("b");
            }
            if (position.Common.UnitCase == 8) {
                exceptpros.Add("u0");
                exceptpros.Add("a");
                exceptpros.Add("b");
            }
            if (position.Common.UnitCase == 9) {
                exceptpros.Add("u0");
                exceptpros.Add("b");
            }

            // When the calculation has no Is_As_necessary property, both flags stay true and the
            // As_Req group below is always compared. When it does, the ExcelPosition must have a
            // property of the same name, or GetProperty returns null and the GetValue call throws.
            var pIs_As_necessary = pros.Where(pet => pet.Name == "Is_As_necessary").FirstOrDefault();
            bool isAsNecessaryHDB = true;
            bool isAsNecessaryExcel = true;
            if (pIs_As_necessary != null) {
                isAsNecessaryHDB = (bool)pIs_As_necessary.GetValue(calculationEU);
                isAsNecessaryExcel = (bool)excelPosition.GetType().GetProperty(pIs_As_necessary.Name).GetValue(excelPosition);
            }

            // Im Excel gibt es charakteristische Zahlenwerte Hier könen jedoch auch die e-Formate vorkommen.
            if (Math.Abs(excelPosition.AsC + 1.0) < 0.0001) {
                exceptpros.Add("AsC");
                exceptpros.Add("l_bar_x");
                exceptpros.Add("l_bar_y");
            }

            // Die Erforderliche Bewehrung wird wärend der Iteration oftmals neu berechnet.
            // Die Parameter sind identisch, jedoch im entscheidenen Moment von Rundung und Genauigkeit der Eingangsvariable abhängig.
            // Im Abalufplan zeigtz sich das dann als rho_req auf 2 % genau identisch, jedoch unterscheiden sich rho und rho_req 
            // u. a. wurden im Excel noch die Gitterträgerhöhen in cm in ganzen Zahlen Fdb II übergeben. 
            if (!isAsNecessaryHDB & !isAsNecessaryExcel) {
                exceptpros.Add("As_Req");
                exceptpros.Add("ua_req");
                exceptpros.Add("ls_req");
                exceptpros.Add("BetaRed_req");
            }

            // The position must be an HDBPosition; without shear verification, the bond-proof list
            // and its length are not compared.
            if (!(position as HDBPosition).Pririra.VerificationOfShear) {
                exceptpros.Add("BoundProofList");
                exceptpros.Add("l_sw_BondProof");
            }

            // Narrows pros in place to the six comparable types. After RemoveAt the index is
            // stepped back, so the element that moved into slot i is checked next. For example,
            // with [double, object, int], the object at index 1 is removed, i goes back to 0 and
            // then up to 1, and the int now at index 1 is still tested.
            for (int i = 0; i <= pros.Count - 1; i++) {
                if (i == pros.Count) {
                    break;
                } else {
                    PropertyInfo pi = pros[i];
                    if (pi.PropertyType != typeof(bool) &
                        pi.PropertyType != typeof(double) &
                        pi.PropertyType != typeof(int) &
                        pi.PropertyType != typeof(string) &
                        pi.PropertyType != typeof(List<double>) &
                        pi.PropertyType != typeof(IList<IBondProofValues>)) {
                        pros.RemoveAt(i--);
                    }
                }
            }

            // Each remaining property not on the exclusion list is compared on its own, and one
            // mismatch does not stop the others.
            foreach (PropertyInfo info in pros) {
                if (!exceptpros.Contains(info.Name)) {
                    Compare(calculationEU, excelPosition, info, $"{excelPosition.Name}");
                }
            }
        }

        /// <summary>
        /// Compares one property of the calculation with the ExcelPosition property of the same
        /// name. Doubles use a tolerance from exc.getDelta, based on the Excel value. Lists of
        /// doubles are compared element-wise. Every other type except BoundProofList is compared
        /// with Assert.AreEqual's default equality. Any exception, including a failed assert, is
        /// caught and logged rather than passed on.
        /// </summary>
        void Compare(Object hdb, ExcelPosition exc, PropertyInfo property, string fqpn) {
            PropertyInfo excProperty = exc.GetType().GetProperty(property.Name);
            try {
                // A missing Excel property becomes an assertion failure, and its message includes
                // the calculated value to help trace it.
                Assert.IsNotNull(excProperty, $"{property.Name} not found on ExcelPosition. HDB-Value: {property.GetValue(hdb, null)}");
                if (property.PropertyType == typeof(double)) {
                    double hdbPosition = ((double)property.GetValue(hdb, null));
                    double excPosition = ((double)excProperty.GetValue(exc, null));
                    var delta = exc.getDelta(property.Name, excPosition);

                    Assert.AreEqual(excPosition,
                                  hdbPosition,
                                  delta,
                                  $"{fqpn}.{property.Name}");
                } else if (property.PropertyType == typeof(List<double>)) {

                    List<double> hdbValues = ((List<double>)property.GetValue(hdb, null));
                    List<double> excValues = ((List<double>)excProperty.GetValue(exc, null));
                    // Only the common prefix is compared. With 5 calculated values and 3 Excel
                    // values, indices 0–2 are checked and the extra two are ignored.
                    for (int i = 0; i < Math.Min(hdbValues.Count,excValues.Count); i++) {
                        var delta = exc.getDelta(property.Name, excValues[i]);
                        Assert.AreEqual(excValues[i],
                                      hdbValues[i],
                                      delta,
                                      $"{fqpn}.{property.Name}({exc.IndexName(property.Name,i)})");
                    }
                } else if (property.Name != "BoundProofList") {
                    Assert.AreEqual(excProperty.GetValue(exc, null),
                                   property.GetValue(hdb, null),
                                   $"{fqpn}.{property.Name}");
                }
            } catch (Exception e) {
                // Like the method that calls Compare, this takes SeismicCalculation as its
                // fallback, so the status checked here comes from the same calculation as the
                // values that were compared.
                var positionEU = CalculationService.PririraCalculationStrategy as CalculationEU;
                if (positionEU==null){
                    positionEU = ((MultipleCalculation)CalculationService.PririraCalculationStrategy).SeismicCalculation as CalculationEU;
                }

                // A mismatch is logged only when the calculation reported OK status and the Excel
                // u0 is not the -1 marker. Other failures are dropped silently and do not affect
                // the result.
                if (positionEU.Status.OK && (Math.Abs(exc.u0 + 1.0) > 0.0001)) {
                    // Opened in append mode per mismatch, so entries from all positions build up
                    // in one file whose existence fails the test.
                    using (TextWriter tw = File.AppendText(LOG_PATH)) {
                        tw.WriteLine(MessageText(e.Message));
                        errorCount++;
                    }
                }
            }
        }

        /// <summary>
        /// Compares up to the first eight rings of two bond-proof lists, field by field, with a
        /// tolerance of 0.01 in mm, MPa or mm². Each field has its own try block, so one mismatch
        /// or exception does not hide the rest. Failures go through checkValue, which logs them
        /// under the same OK-status and u0 conditions as the property Compare.
        /// </summary>
        void CompareBoundProofList(ExcelPosition exc, IList<IBondProofValues> hdb, IList<IBondProofValues> excel, string fqpn, string propertyName) {
            Action<Exception> checkValue = e => {
                var positionEU = CalculationService.PririraCalculationStrategy as CalculationEU;
                if (positionEU==null){
                    // When the strategy is not a CalculationEU, the status comes from the
                    // StaticCalculation of the IDesignCodeMultipleCalculation.
                    positionEU = ((IDesignCodeMultipleCalculation)CalculationService.PririraCalculationStrategy).StaticCalculation as CalculationEU;
                }
                if (positionEU.Status.OK && (Math.Abs(exc.u0 + 1.0) > 0.0001)) {
                    using (TextWriter tw = File.AppendText(LOG_PATH)) {
                        tw.WriteLine(MessageText(e.Message));
                        errorCount++;
                    }
                }
            };
            
            // The bound comes from the calculated list alone, so an Excel list with fewer rings
            // throws on excel[i]. That exception is caught and logged like a value mismatch.
            for (int i = 0; i < Math.Min(hdb.Count,8); i++) {
                try {
                    Assert.AreEqual(excel[i].z.get_Value(Linear.mm),
                                                        hdb[i].z.get_Value(Linear.mm),
                                                        0.01,
                                                        $"{fqpn}.{propertyName}[{i + 1}. Ring].z");
                } catch (Exception e) { 
                    checkValue(e);
                }
                try {
                    Assert.AreEqual(excel[i].vRd_c.get_Value(Distributedload.MPa),
                                                                          hdb[i].vRd_c.get_Value(Distributedload.MPa),
                                                                          0.01,
                                                                          $"{fqpn}.{propertyName}[{i + 1}. Ring].vRd,c");
                } catch (Exception e) {
                    checkValue(e); 
                }
                try {
                    Assert.AreEqual(excel[i].vRd_sy_MT.get_Value(Distributedload.MPa),
                                                                           hdb[i].vRd_sy_MT.get_Value(Distributedload.MPa),
                                                                           0.01,
                                                                           $"{fqpn}.{propertyName}[{i + 1}. Ring].v_Rd,sy,MT");
                } catch (Exception e) {
                    checkValue(e); 
                }
                try {
                    Assert.AreEqual(excel[i].lu.get_Value(Linear.mm),
                                                                           hdb[i].lu.get_Value(Linear.mm),
                                                                           0.01,
                                                                           $"{fqpn}.{propertyName}[{i + 1}. Ring].lu");
                } catch (Exception e) {
                    checkValue(e); 
                }
                try {
                    Assert.AreEqual(excel[i].u.get_Value(Linear.mm),
                                                                           hdb[i].u.get_Value(Linear.mm),
                                                                           0.01,
                                                                           $"{fqpn}.{propertyName}[{i + 1}. Ring].u");
                } catch (Exception e) {
                    checkValue(e); 
                }
                try {
                    Assert.AreEqual(excel[i].Au.get_Value(Surface.mm2),
                                                                          hdb[i].Au.get_Value(Surface.mm2),
                                                                          0.01,
                                                                          $"{fqpn}.{propertyName}[{i + 1}. Ring].Au");
                } catch (Exception e) {
                    checkValue(e); 
                }
                try {
                    Assert.AreEqual(excel[i].ved.get_Value(Distributedload.MPa),
                                                                           hdb[i].ved.get_Value(Distributedload.MPa),
                                                                           0.01,
                                                                           $"{fqpn}.{propertyName}[{i + 1}. Ring].v_Ed");
                } catch (Exception e) {
                    checkValue(e); 
                }
                try {
                    // Excel stores the ratio directly, while on the calculated side it is formed
                    // from ved / vrd_max in MPa. A ring that is not an ExcelBondProofValues gives
                    // null here, and the resulting exception goes to checkValue.
                    Assert.AreEqual((excel[i] as ExcelBondProofValues).VB_v_Ed_DiV_v_Rdmax,
                                                                              hdb[i].ved.get_Value(Distributedload.MPa) / hdb[i].vrd_max.get_Value(Distributedload.MPa),
                                                                              0.01,
                                                                              $"{fqpn}.{propertyName}[{i + 1}. Ring].v_Ed/v_Rd,max");
                } catch (Exception e) {
                    checkValue(e); 
                }
                try {
                    Assert.AreEqual(excel[i].vRd_sy_HDB.get_Value(Distributedload.MPa),
                                                                         hdb[i].vRd_sy_HDB.get_Value(Distributedload.MPa),
                                                                         0.01,
                                                                         $"{fqpn}.{propertyName}[{i + 1}. Ring].v_Rd,sy,FDBII");
                } catch (Exception e) {
                    checkValue(e); 
                }
                try {
                    Assert.AreEqual(excel[i].req_vRd_sy_ZT.get_Value(Distributedload.MPa),
                                                                             hdb[i].req_vRd_sy_ZT.get_Value(Distributedload.MPa),
                                                                             0.01,
                                                                             $"{fqpn}.{propertyName}[{i + 1}. Ring].v_Rd,sy,ZT");
                } catch (Exception e) {
                    checkValue(e); 
                }
                try {
                    Assert.AreEqual(excel[i].req_Distance_ZT.get_Value(Linear.mm),
                                                                            hdb[i].req_Distance_ZT.get_Value(Linear.mm),
                                                                            0.01,
                                                                            $"{fqpn}.{propertyName}[{i + 1}. Ring].s_GT");
                } catch (Exception e) {
                    checkValue(e); 
                }
            }
        }

        /// <summary>
        /// Prints each EColumnIndex value with its number right-aligned to width 3, followed by its
        /// name, one per line.
        /// </summary>
        void ListEColumnIndex() {
            var en = (int[])Enum.GetValues(typeof(EColumnIndex));
            foreach (int value in en) {
                Console.WriteLine("{0,3}  {1}", value, ((EColumnIndex)value).ToString());
            }
        }

        /// <summary>
        /// Returns the numbers to skip without duplicates and in ascending order; for example, [5,
        /// 3, 5] becomes [3, 5]. It is virtual so a derived test can supply a different skip list,
        /// and both the loop and the summary use it.
        /// </summary>
        protected virtual List<int> GetCalculationExceptionIDs() {
            return new List<int>().Union(NoCalculationNumbersFormExcel).OrderBy(n => n).ToList();
        }

        /// <summary>
        /// Appends a run summary to the skipped-positions file. Placeholders are ordered {3}, {0},
        /// {1}, {2}, so with 40 calculations, range 1–40 and 2 deviations it reads "40 Berechnungen
        /// von Position 1 bis Position 40. Dabei sind 2 Abweichungen aufgetreten."
        /// </summary>
        private void ListSkippedPositions() {
            using (TextWriter writer = File.AppendText(LOG_PATH_SkippedPositions)) {
                writer.WriteLine(string.Format("{3} Berechnungen von Position {0} bis Position {1}. Dabei sind {2} Abweichungen aufgetreten.", startBspNr, endBspNr, errorCount, calculationCount));
                if (File.Exists(LOG_PATH)) {
                    writer.WriteLine(string.Format("Die Abweichungen sind in der Datei \"{0}\" protokolliert.", new FileInfo(LOG_PATH).Name));
                }
                writer.WriteLine();
                // The count is that of the factory's non-calculable list, not of every position
                // skipped for range or earthquake flag.
                writer.WriteLine(string.Format("Es wurden {0} Positionen übersprungen, weil die Spalte \"Bewehrung\" den Eintrag \"#WERT!\" enthält.", NoCalculationNumbersFormExcel.Count));
                // Lists the skip-list numbers one per line, in ascending order and without
                // duplicates.
                var skippedPositions = GetCalculationExceptionIDs();
                if (skippedPositions.Count > 0) {
                    writer.WriteLine();
                    writer.WriteLine("Folgende Positionen wurden übersprungen:");
                    skippedPositions.ForEach(n => writer.WriteLine(n.ToString()));
                }
            }
        }
    }
}
