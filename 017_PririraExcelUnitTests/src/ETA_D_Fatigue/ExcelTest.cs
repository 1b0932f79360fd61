/*
 * Checks a punching-shear fatigue calculation against a reference workbook, one position at a
 * time. Class setup turns the workbook rows into calculation positions in the shared data tree and
 * saves them. It then fills two name-keyed dictionaries: one from that tree and one read straight
 * from the workbook. The test method walks the workbook names and runs the calculation for each
 * eligible fatigue position. It compares every calculation property of a supported type with the
 * same-named workbook property, except names on an exclusion list; deviations are appended to a
 * log file on the desktop, and the test fails if that file exists afterwards.
 */
namespace Pririra.ExcelUnitTests.ETA_D_Fatigue
{
using SellaVia.Common;
using SellaVia.Measurement;
using Microsoft.VisualStudio.TestTools.UnitTesting;
using ProFi.Contracts;
using ProFi.Project;
using System;
using System.Collections.Generic;
using System.Data;
using System.IO;
using System.Linq;
using System.Reflection;
using M = ExcelDataReader;

[TestClass]
public class ExcelTest : ExcelTestBase
{
   public static string XlsFileName { get; set; }
   public static ExcelDataRootGenerator ExcelDataRootGenerator { get; set; }

   /// <summary>
   /// Option ID that calculation_Requesting picks when the calculation asks for a choice among
   /// options; the test method sets it to "Cancel".
   /// </summary>
   protected string OptionAnswer = string.Empty;
   /// <summary>
   /// Answers for yes/no requests, keyed by request ID; a request whose ID is absent is left
   /// unanswered by the handler.
   /// </summary>
   protected Dictionary<string, YesNoRequest> YesNoAnswers = new Dictionary<string, YesNoRequest>();

   /// <summary>
   /// The static constructor runs before ClassInit, so the generator settings and log paths are in
   /// place when setup reads them.
   /// </summary>
   static ExcelTest()
   {
      XlsFileName = "FDB_II_Unit_Tests_PRIRIRA.xlsm";
      ExcelDataRootGenerator = new ExcelDataRootGenerator();
      ExcelDataRootGenerator.DesignCode = "ETAD";

      // Workbook rows 9 through 1987 inclusive are read as data; loadExcPositions passes the same
      // range to the position factory, so generation and direct reading see the same rows.
      ExcelDataRootGenerator.FirstDataRowNumber = 9;
      ExcelDataRootGenerator.LastDataRowNumber = 1987;
      LOG_PATH = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), "ExcelTest.FDB II-D (Ermüdung).txt");
      LOG_PATH_SkippedPositions = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), "ExcelTest.FDB II-D (Ermüdung) (übersprungene Positionen).txt");
      // Earlier logs must go because deviations are appended and the test fails merely on the log
      // file existing; File.Delete does not throw when the file is absent.
      File.Delete(LOG_PATH);
      File.Delete(LOG_PATH_SkippedPositions);
   }

   private TestContext m_testContextInstance;
   /// <summary>
   /// Both dictionaries are keyed by position name and must share their keys: the test method looks
   /// up each workbook name in the HDB dictionary and removes visited names from both.
   /// </summary>
   protected static Dictionary<string, IBasePosition> m_hdbPositionDictionary;
   protected static Dictionary<string, ExcelPosition> m_excPositionDictionary;

   protected static string LOG_PATH;
   protected static string LOG_PATH_SkippedPositions;

   private string RequestingID;

   /// <summary>
   /// Position numbers that the workbook factory marks as not calculable; null until
   /// loadExcPositions runs.
   /// </summary>
   private static List<int> NoCalculationNumbersFormExcel;
   protected int startBspNr;
   protected int endBspNr;
   /// <summary>
   /// errorCount counts logged deviations; calculationCount counts every workbook entry visited,
   /// filtered ones included, and both feed the summary file.
   /// </summary>
   private int errorCount;
   private int calculationCount;

   public ExcelTest()
   {
   }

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
      ProgramProperties.UseOldBoundProofData = false;
      var productNameField = typeof(System.Windows.Forms.Application).GetField("productName", BindingFlags.Static | BindingFlags.Public | BindingFlags.NonPublic);
      // For a static field the target argument of SetValue is ignored, so this sets the
      // application-wide product name to "HDB".
      productNameField.SetValue(System.Windows.Forms.Application.ProductName, "HDB");
      var productVersionField = typeof(System.Windows.Forms.Application).GetField("productVersion", BindingFlags.Static | BindingFlags.Public | BindingFlags.NonPublic);

      // Nothing is loaded when testContext is null or the workbook is missing; the dictionaries
      // then stay null or empty, and the test method fails when it calls Last().
      if (testContext != null)
      {
         var directory = UnitTestProperties.Directory;
         m_hdbPositionDictionary = new Dictionary<string, IBasePosition>();
         m_excPositionDictionary = new Dictionary<string, ExcelPosition>();

         SellaVia.Data.StructurePosition.PositionTag = "HDB_CALCULATION";
         var xlsFilePath = Path.Combine(UnitTestProperties.Directory, "ExcelTests", XlsFileName);

         if (File.Exists(Path.Combine(directory, xlsFilePath)))
         {
            // Clearing the root first leaves only the positions generated from the workbook in the
            // tree, since loadHDBPositions collects every position under it.
            ApplicationServices.getSingletonService<IDataElementService>().Root.Clear();
            // Swaps the extension after the last dot, e.g.
            // ".../ExcelTests/FDB_II_Unit_Tests_PRIRIRA.xlsm" becomes
            // ".../ExcelTests/FDB_II_Unit_Tests_PRIRIRA.hdb".
            var hdbFileName = xlsFilePath.Substring(0, xlsFilePath.LastIndexOf('.')) + ".hdb";
            ExcelDataRootGenerator.SaveAsHDB(ApplicationServices.getSingletonService<IDataElementService>(), xlsFilePath);
            ApplicationServices.getSingletonService<IDataElementService>().Root.Save(Path.Combine(UnitTestProperties.Directory, hdbFileName));
            // An empty name skips Root.Load, so positions come from the tree just generated rather
            // than from the saved file.
            loadHDBPositions(string.Empty);
            loadExcPositions(xlsFilePath);
         }
      }
   }

   /// <summary>
   /// Runs once after all tests of the class: resets the flag and tears down the application
   /// services.
   /// </summary>
   [ClassCleanup]
   public static void ClassInit()
   {
      ProgramProperties.UseOldBoundProofData = false;
      ApplicationServices.Destroy();
   }

   [TestInitialize]
   public void MyTestInitialize()
   {
      // Services are fetched again before every test, so each test works with the current service
      // instances.
      ViewController = ApplicationServices.GetInstance().GetService<ProFi.Contracts.IViewController>();
      CalculationService = ApplicationServices.GetInstance().GetService<ICalculationService>();
      Request = (IRequestService)ApplicationServices.GetInstance().GetService(typeof(IRequestService));
      ViewController.Refresh();

      var plusService = (IPlusService)ApplicationServices.GetInstance().GetService(typeof(IPlusService));
      plusService.WillUnlock(Password.GetPassword());
      plusService.Enabled = true;

      //Hiermit wird die Fehlermeldung zu einer Warnung wenn beim Verbund Zwang1, Zwang2 oder Zwang3 angeklickt ist.
      var isErrorAsWarningFieldInfo = plusService.GetType().GetField("isErrorAsWarning", BindingFlags.Instance | BindingFlags.NonPublic);
      // If the private field does not exist on the service type, the lookup returns null and the
      // flag is left untouched.
      if (isErrorAsWarningFieldInfo != null)
      {
         isErrorAsWarningFieldInfo.SetValue(plusService, true);
      }

      OptionsService = ApplicationServices.GetInstance().GetService<IOptionsService>();
   }

   /// <summary>
   /// Supplies scripted answers so the calculation runs without interaction. Yes/no requests are
   /// answered from YesNoAnswers by request ID, and option requests get the first option whose ID
   /// equals OptionAnswer. In both cases, when nothing matches, Answer is left unset.
   /// </summary>
   protected void calculation_Requesting(object sender, RequestEventArgs e)
   {
      // Holds the ID of the most recent request, whether or not it gets answered.
      RequestingID = e.Request.ID;
      if (e.Request is IRequest<YesNoRequest>)
      {
         if (YesNoAnswers.ContainsKey(e.Request.ID))
         {
            ((IRequest<YesNoRequest>)e.Request).Answer = YesNoAnswers[e.Request.ID];
            return;
         }
      }
      else if (e.Request is IOptionsRequest)
      {
         var request = (IOptionsRequest)e.Request;
         for (int i = 0; i <= request.Options.Count - 1; i++)
         {
            if (request.Options[i].ID == OptionAnswer)
            {
               request.Answer = request.Options[i];
               return;
            }
         }
      }
   }

   [TestMethod]
   [TestCategory("FDB II - Exceltests")]
   public void Compare_ETA_D_FatigueDesign()
   {
      errorCount = 0;
      // The subscription stays in place for the rest of the run, so every calculation started
      // through Compare receives the scripted answers.
      Request.Requesting += calculation_Requesting;

      YesNoAnswers.Clear();
      YesNoAnswers.Add("RohGreaterEqualMinRoh", YesNoRequest.Yes);
      YesNoAnswers.Add("VEdGreaterVRdmaxIncreaseRoh", YesNoRequest.Yes);
      YesNoAnswers.Add("ContinuousPerimeterIsNotPossible", YesNoRequest.Yes);
      YesNoAnswers.Add("ContinuousPerimeterIsPossible", YesNoRequest.Yes);
      YesNoAnswers.Add("BondProofLatticeGriderDistanceToSmallSwitchToFDBII", YesNoRequest.Yes);
      OptionAnswer = "Cancel";

      var failedTests = new List<AssertFailedException>();

      startBspNr = 1;
      // The upper bound is the PositionNumber of the last entry in the dictionary's enumeration
      // order; together with the lower bound 1 it forms the inclusive range checked below.
      endBspNr = m_excPositionDictionary.Last().Value.PositionNumber;
      var noCalculationNumbers = GetCalculationExceptionIDs();

      // Iterates over a copy of the keys because entries are removed from the dictionaries inside
      // the loop.
      IList<string> posNames = new List<string>(m_excPositionDictionary.Keys);
      while (posNames.Count > 0)
      {
         string posName = posNames[0];
         ++calculationCount;
         try
         {
            var excPos = m_excPositionDictionary[posNames[0]];
            // A workbook name without a same-named HDB position throws KeyNotFoundException, which
            // the catch below does not handle; the finally still removes the entry, and the
            // exception then ends the test.
            var hdbPos = m_hdbPositionDictionary[posName];
            var posNo = excPos.PositionNumber;
            // A position is calculated only if its number lies within startBspNr..endBspNr, is not
            // in the exception list and is marked as a fatigue design; the others are still
            // removed in the finally.
            if (posNo >= startBspNr && posNo <= endBspNr && !noCalculationNumbers.Contains(posNo) && excPos.IsFatigueDesign)
            {
               Compare(hdbPos, excPos);
            }
         }
         catch (AssertFailedException e)
         {
            // A failure is recorded only when neither AsC nor u0 of the workbook position equals
            // -1 within 0.0001; for AsC = -1, |-1 + 1| = 0 and the failure is dropped.
            if (Math.Abs(m_excPositionDictionary[posNames[0]].AsC + 1) > 0.0001 & Math.Abs(m_excPositionDictionary[posNames[0]].u0 + 1) > 0.0001)
            {
               failedTests.Add(e);
               Console.WriteLine("Assert failed on {0}:\\t{1}", posName, e.Message);
            }
         }
         finally
         {
            // Removing each visited name from both dictionaries lets the asserts below detect
            // leftovers: an HDB position whose name never appears in the workbook stays in
            // m_hdbPositionDictionary.
            if (m_hdbPositionDictionary.ContainsKey(posName))
            {
               m_hdbPositionDictionary.Remove(posName);
            }

            if (m_excPositionDictionary.ContainsKey(posName))
            {
               m_excPositionDictionary.Remove(posName);
            }

            posNames.RemoveAt(0);
         }
      }

      // The deviation log exists only if at least one deviation was appended, so the summary file
      // is written only in that case.
      if (File.Exists(LOG_PATH))
      {
         ListSkippedPositions();
      }

      Assert.AreEqual(0, m_excPositionDictionary.Keys.Count, "remaining excel positions");
      Assert.AreEqual(0, m_hdbPositionDictionary.Keys.Count, "remaining hdb positions");
      // Fails whenever any deviation was logged, even though per-property failures are caught and
      // counted without throwing.
      Assert.IsFalse(File.Exists(LOG_PATH), string.Format("Fehler in der Datei: \"{0}\" dokumentiert.", LOG_PATH));
      Assert.IsFalse((failedTests.Count > 0), "Test failed");

      global::Pririra.Calculation.ETA.LatticeGirderArrangementStrategyCase9.default_nom_cr = 0.0;
   }

   /// <summary>
   /// Fills m_hdbPositionDictionary from all positions found under the data tree root, loading
   /// fileName first when it is not empty. Each position must be an HDBPosition, or the foreach
   /// cast throws, and a repeated name makes Add throw.
   /// </summary>
   protected static void loadHDBPositions(string fileName)
   {
      var root = ProFi.Project.ApplicationServices.getSingletonService<IDataElementService>().Root;
      if (!string.IsNullOrEmpty(fileName))
      {
         root.Load(fileName);
      }

      IList<IBasePosition> positions = getPositions(root.RootComponent);

      m_hdbPositionDictionary.Clear();
      foreach (HDBPosition pos in positions)
      {
         m_hdbPositionDictionary.Add(pos.Name, pos);
      }
   }

   /// <summary>
   /// Reads the workbook between the configured rows and records the factory's not-calculable
   /// numbers for GetCalculationExceptionIDs. It then indexes the positions by name; a duplicate
   /// name makes Add throw.
   /// </summary>
   protected static void loadExcPositions(string fileName)
   {
      var fac = new ExcelPositionFactory
      {
         FirstDataRowNumber = ExcelDataRootGenerator.FirstDataRowNumber,
         LastDataRowNumber = ExcelDataRootGenerator.LastDataRowNumber
      };

      var excelPositions = fac.LoadFile(fileName);

      NoCalculationNumbersFormExcel = fac.NoCalculationNumbers;

      m_excPositionDictionary.Clear();
      foreach (ExcelPosition excelPosition in excelPositions)
      {
         m_excPositionDictionary.Add(excelPosition.Name, excelPosition);
      }
   }

   /// <summary>
   /// Collects positions depth-first below component: a position is added and not searched further,
   /// while any other structure component is searched recursively. A null component gives an empty
   /// list.
   /// </summary>
   private static IList<IBasePosition> getPositions(SellaVia.Data.StructureComponent component)
   {
      var returnMe = new List<IBasePosition>();
      if (component != null)
      {
         foreach (var c in component.List)
         {
            if (c is IBasePosition)
            {
               returnMe.Add((IBasePosition)c);
            }
            else if (c is SellaVia.Data.StructureComponent)
            {
               returnMe.AddRange(getPositions((SellaVia.Data.StructureComponent)c));
            }
         }
      }

      return returnMe;
   }

   /// <summary>
   /// Returns the workbook's not-calculable numbers without duplicates and in ascending order, e.g.
   /// {12, 3, 12} gives [3, 12]. Union throws on a null source, so loadExcPositions must have run.
   /// Derived tests can override this to add numbers.
   /// </summary>
   protected virtual List<int> GetCalculationExceptionIDs()
   {
      return new List<int>() { }.Union(NoCalculationNumbersFormExcel).OrderBy(n => n).ToList();
   }

   /// <summary>
   /// Sets position as the view model, runs the calculation and takes its CalculationEU result,
   /// either directly or from the DynamicCalculation of a MultipleCalculation strategy. It then
   /// builds the set of property names to ignore for this position. Every remaining calculation
   /// property of a supported type is compared with the workbook value through the four-argument
   /// Compare.
   /// </summary>
   private void Compare(IBasePosition position, ExcelPosition excelPosition)
   {
      ViewController.Model = (SellaVia.Common.IModel)position;
      CalculationService.Start();
      var calc = CalculationService.PririraCalculationStrategy as global::Pririra.Calculation.ETA.CalculationEU;
      if (calc == null)
      {
         calc = (CalculationService.PririraCalculationStrategy as global::Pririra.Calculation.ETA.MultipleCalculation).DynamicCalculation as global::Pririra.Calculation.ETA.CalculationEU;
      }

      // Properties are read from the runtime type of the result, so every public property it
      // declares or inherits is a candidate.
      var hdbProperties = new List<PropertyInfo>(calc.GetType().GetProperties());

      // Names on this list are never compared for any position; the conditions below add more
      // names per position.
      var excludedPropertyList = new List<string>()
      {
         "GirdersCount",
         "StrategyModel",
         "DesignCode",
         "GeoCase",
         "HasOpenings", "Openings", "PositionOfEdge",
         "LatticeGirderDirection", "JointParallelToFDB", "JointPerpendicularToFDB",
         "DistanceBesideColumn", "DistanceToFaceOfColumn",
         "IsVerificationOfShearAtTheInterface", "SlabType",
         "p", "Beta", "DIN4149",
         "latticeGirderArrangementStrategy", "aIsBladeColumn", "bIsBladeColumn", "IsBladeColumn",
         "a1", "b1", "fck", "fcd", "fyk", "fyk_FDBII", "max_roh", "ucrit", "u0_VRd_max",
         "vRdc_m_crit", "vRdc_m_a", "min_vRdc_m_crit", "min_vRdc_m_a",
         "VRdc_max",
         "CRdc_a", "PerimeterType", "InnerPerimeterType", "OuterPerimeterType",
         "eta",
         "AsReq",
         "As_Req",
         "AsReqUaDelta1cm", "CircularRingWidths",
         "Arrangement",
         "DirectionOfLoad", "UpperLoopOfDiagonals",
         "MaxLatticeGirderLength", "hA_PenetrationDepth", "ls_prov",
         "VRdmax_u0", "ErrorID",
         "IsReinforcementRequired",
         "VEd_x_BetaFactor",
         "LoadIncreaseResults",
         "d_crit", "InnerPerimeter", "OuterPerimeter", "kappa",
         "VRdmax_u0_Formula", "BetaRed", "MaxRho", "MinRhoMoments", "MinRhoMomentsX",
         "MinRhoMomentsY", "Rho", "ACrit", "CRdc_VRdMax", "VRdcAddDeltaVEd", "ls_ACrit",
         "ucrit_ls_ACrit", "vRdc1_m2", "vmin_Factor", "vmin_m2", "Acrit_lsw", "VRdc_a",
         "VRdc_aAddDeltaVEd", "vRdc_a_m2", "vmin_a_m2",
         "LsAvailable",
         "LsReq", "UAvailable", "UReq", "VEdM", "VRdCtM",
         "BoundProofIsSuccess",
         "Product",
         "Status", "IsDataWritingBack", "IsRepeated",
         "RhoProvider", "IsOk", "ErrorCode",
         "IsEdgeDown", "IsEdgeLeft", "IsEdgeRight", "IsEdgeUp", "ReqRohBondProof15d", "minRohDIN4149", "vorhRohDIN4149",
         "l_sw_BondProof", "VRdcMaxPreFactor",
         "IsManualInputMaxGirdBesidesCount", "IsManualInputMaxGirdFrontCount", "MaxGirdBesidesCount", "MaxGirdFrontCount", "BoundProofLatticeGirderAgainstShearSummary", "ArrangeFdbIIConstructively",
         "MinLatticeGirderLength", "JointWidth", "l_bar_x", "l_bar_y",
         "l_bar_x_Formula", "l_bar_y_Formula", "l_bar_x_Slablength", "l_bar_y_Slablength", "l_bar_x_Slablength_Formula", "l_bar_y_Slablength_Formula",
         "ElementStaggering", "DiameterTransverseReinforcement", "DiameterLongitudinalReinforcement", "LatticeGirderHeightsFreely", "VRdc_out_fat", "IsSimultaneouslyStaticAndFatigueLoading",
         "IsSkipBoundproofErrors", "lout", "lcrit", "BetaRedEQBeta", "ParallelAligned"
      };

      // Fatigue quantities are ignored for non-fatigue positions. For fatigue positions only a few
      // are ignored, and NumberOfLoadCycles is compared only in load case Case1_1Directions.
      if (!excelPosition.IsFatigueDesign)
      {
         excludedPropertyList.Add("IsFatigueDesign");
         excludedPropertyList.Add("Min_VEd_fat");
         excludedPropertyList.Add("Max_VEd_fat");
         excludedPropertyList.Add("NumberOfLoadCycles");
         excludedPropertyList.Add("Is_As_necessary_fat");
         excludedPropertyList.Add("k_Fat_VRdc");
         excludedPropertyList.Add("beta_x_max_Ved_Div_VRdc");
         excludedPropertyList.Add("k_Add_045_x_beta_x_minVed_Div_VRdc");
         excludedPropertyList.Add("k_Fat_VRdmax");
         excludedPropertyList.Add("beta_x_max_Ved_Div_VRdmax");
         excludedPropertyList.Add("k_Add_045_x_beta_x_minVed_Div_VRdmax");
         excludedPropertyList.Add("k_Fat_VRdc_out");
         excludedPropertyList.Add("betaRed_x_max_Ved_Div_VRdc_out");
         excludedPropertyList.Add("k_Add_045_x_betaRed_x_minVed_Div_VRdc_out");
         excludedPropertyList.Add("Is_VRdmaxFatGreaterAllowed");
         excludedPropertyList.Add("Gamma_fat");
         excludedPropertyList.Add("Delta_Sk");
         excludedPropertyList.Add("DeltaSigmaRsk");
         excludedPropertyList.Add("As_req_fat");
      }
      else
      {
         excludedPropertyList.Add("IsFatigueDesign");

         if ((position as ProFi.Project.HDBPosition).Pririra.FatigueDesign.DesignCase != EFatigueLoadingCase.Case1_1Directions)
         {
            excludedPropertyList.Add("NumberOfLoadCycles");
         }

         excludedPropertyList.Add("Is_As_necessary_fat");
         excludedPropertyList.Add("k_Fat_VRdc_out");
         excludedPropertyList.Add("Is_VRdmaxFatGreaterAllowed");
         excludedPropertyList.Add("DeltaSigmaRsk");
      }

      // The unit case decides which geometry values are compared: 5, 6 and 7 skip b; 8 skips u0, a
      // and b; 9 skips u0 and b; any other value skips none.
      switch (position.Common.UnitCase)
      {
         case 5:
         case 6:
         case 7:
            excludedPropertyList.Add("b");
            break;
         case 8:
            excludedPropertyList.Add("u0");
            excludedPropertyList.Add("a");
            excludedPropertyList.Add("b");
            break;
         case 9:
            excludedPropertyList.Add("u0");
            excludedPropertyList.Add("b");
            break;
      }

      PropertyInfo isuAsNecessaryPropertyInfo = hdbProperties.Where(pet => pet.Name == "Is_As_necessary").FirstOrDefault();
      // Both defaults are true so that, when the result has no Is_As_necessary property, the
      // exclusion block for unneeded reinforcement below is not triggered.
      var defaultExpected = true;
      var defaultActual = true;

      if (isuAsNecessaryPropertyInfo != null)
      {
         // The workbook position needs a bool property with the same name; otherwise GetProperty
         // returns null and GetValue throws.
         defaultActual = (bool)isuAsNecessaryPropertyInfo.GetValue(calc, null);
         defaultExpected = (bool)excelPosition.GetType().GetProperty(isuAsNecessaryPropertyInfo.Name).GetValue(excelPosition, null);
      }

      // A workbook AsC of -1 means AsC and the l_bar values are not compared for this position.
      if (Math.Abs(excelPosition.AsC + 1) < 0.0001)
      {
         excludedPropertyList.Add("AsC");

         excludedPropertyList.Add("l_bar_x");
         excludedPropertyList.Add("l_bar_y");
      }

      // Requirement and fatigue results are ignored only when the calculation and the workbook
      // both report that reinforcement is not needed; if they disagree, these values stay compared
      // and show up as deviations.
      if (!defaultActual & !defaultExpected)
      {
         excludedPropertyList.Add("As_Req");
         excludedPropertyList.Add("ua_req");
         excludedPropertyList.Add("ls_req");
         excludedPropertyList.Add("BetaRed_req");
         excludedPropertyList.Add("k_Fat_VRdmax");
         excludedPropertyList.Add("beta_x_max_Ved_Div_VRdmax");
         excludedPropertyList.Add("k_Add_045_x_beta_x_minVed_Div_VRdmax");
         excludedPropertyList.Add("k_Fat_VRdc_out");
         excludedPropertyList.Add("betaRed_x_max_Ved_Div_VRdc_out");
         excludedPropertyList.Add("k_Add_045_x_betaRed_x_minVed_Div_VRdc_out");
         excludedPropertyList.Add("Gamma_fat");
         excludedPropertyList.Add("As_req_fat");
      }

      if (excelPosition.Erdbeben)
      {
      }

      // Without shear verification, the bond-proof ring list and its length are not compared.
      if (!(position as ProFi.Project.HDBPosition).Pririra.VerificationOfShear)
      {
         excludedPropertyList.Add("BoundProofList");
         excludedPropertyList.Add("l_sw_BondProof");
      }

      for (int i = 0; i <= hdbProperties.Count - 1; i++)
      {
         if (i == hdbProperties.Count)
         {
            break;
         }

         // Keeps only the types the four-argument Compare handles: bool, double, int, string,
         // List<double> and IList<IBondProofValues>.
         var prp = hdbProperties[i];
         if (prp.PropertyType != typeof(bool) && prp.PropertyType != typeof(double) && prp.PropertyType != typeof(int) && prp.PropertyType != typeof(string) && prp.PropertyType != typeof(List<double>) && prp.PropertyType != typeof(IList<IBondProofValues>))
         {
            // i-- cancels the next increment, so the element shifted into slot i is checked too;
            // removing at index 3 moves index 4 to 3, and the loop tests index 3 again.
            hdbProperties.RemoveAt(i--);
         }
      }

      foreach (var pi in hdbProperties)
      {
         if (!excludedPropertyList.Contains(pi.Name))
         {
            // Each property is compared on its own, and the callee catches its own failures, so
            // one deviation does not stop the remaining properties.
            Compare(calc, excelPosition, pi, string.Format("{0}", excelPosition.Name));
         }
      }
   }

   /// <summary>
   /// Compares one calculation property with the same-named workbook property. Doubles are compared
   /// within a tolerance from exc.getDelta, List&lt;double&gt; element by element, BoundProofList
   /// ring by ring, and everything else with Equals via Assert.AreEqual. Any exception, including a
   /// missing workbook property, is caught and appended to the log instead of propagating.
   /// </summary>
   private void Compare(object hdb, ExcelPosition exc, PropertyInfo property, string fqpn)
   {
      var excPis = exc.GetType().GetProperty(property.Name);
      try
      {
         // The message argument is built before the check runs, so the HDB value is read even when
         // the assertion passes.
         Assert.IsNotNull(excPis, string.Format("{0} not found on ExcelPosition. HDB-Value: {1}", property.Name, property.GetValue(hdb, null)));
         if (property.PropertyType == typeof(double))
         {
            var hdbPropertyValue = (double)property.GetValue(hdb, null);
            var excPropertyValue = (double)excPis.GetValue(exc, null);
            var delta = exc.getDelta(property.Name, excPropertyValue);
            Assert.AreEqual(excPropertyValue, hdbPropertyValue, delta, string.Format("{0}.{1}", fqpn, property.Name));
         }
         else if (property.PropertyType == typeof(List<double>))
         {
            var hdbPropertyValues = (List<double>)property.GetValue(hdb, null);
            var excPropertyValues = (List<double>)excPis.GetValue(exc, null);
            // Only the shared prefix is compared: with 5 calculated and 3 workbook entries,
            // indexes 0 to 2 are checked and the difference in count is not reported.
            for (int i = 0; i < Math.Min(hdbPropertyValues.Count, excPropertyValues.Count); i++)
            {
               var delta = exc.getDelta(property.Name, excPropertyValues[i]);
               Assert.AreEqual(excPropertyValues[i], hdbPropertyValues[i], delta, string.Format("{0}.{1}({2})", fqpn, property.Name, exc.IndexName(property.Name, i)));
            }
         }
         else if (property.Name == "BoundProofList")
         {
            var hdbPropertyValues = (IList<IBondProofValues>)property.GetValue(hdb, null);
            var excPropertyValues = (IList<IBondProofValues>)excPis.GetValue(exc, null);
            CompareBoundProofList(exc, hdbPropertyValues, excPropertyValues, fqpn, property.Name);
         }
         else
         {
            Assert.AreEqual(excPis.GetValue(exc, null), property.GetValue(hdb, null), string.Format("{0}.{1}", fqpn, property.Name));
         }
      }
      catch (Exception e)
      {
         // Here the calculation is taken either directly or from the StaticCalculation of the
         // multiple-calculation strategy.
         var calc = CalculationService.PririraCalculationStrategy as global::Pririra.Calculation.ETA.CalculationEU;
         if (calc == null)
         {
            calc = (CalculationService.PririraCalculationStrategy as global::Pririra.Calculation.Contracts.IDesignCodeMultipleCalculation).StaticCalculation as global::Pririra.Calculation.ETA.CalculationEU;
         }

         // A deviation is logged and counted only if the calculation status is OK and the workbook
         // u0 is not -1 within 0.0001; otherwise it is dropped.
         if (calc.Status.OK & Math.Abs(exc.u0 + 1) > 0.0001)
         {
            // AppendText creates the log file on the first deviation, and the file's existence
            // later fails the test.
            using (TextWriter tw = File.AppendText(LOG_PATH))
            {
               tw.WriteLine(MessageText(e.Message));
               ++errorCount;
            }
         }
      }
   }

   /// <summary>
   /// Compares up to the first 8 bond-proof rings field by field, each field inside its own try so
   /// one failure does not hide the others. Values are read in mm, mm² or MPa and compared with a
   /// fixed tolerance of 0.01. A workbook list shorter than the calculated one makes excel[b]
   /// throw, and that exception is caught and logged like a deviation.
   /// </summary>
   private void CompareBoundProofList(ExcelPosition exc, IList<IBondProofValues> hdb, IList<IBondProofValues> excel, string fqpn, string propertyName)
   {
      // Shared failure handler: picks the calculation from the dynamic part, falling back to the
      // static one, then logs and counts the message only when the status is OK and the workbook
      // u0 is not -1.
      Action<Exception> errorAction = delegate (Exception e)
      {
         var calc = (CalculationService.PririraCalculationStrategy as global::Pririra.Calculation.ETA.MultipleCalculation).DynamicCalculation as global::Pririra.Calculation.ETA.CalculationEU;
         if (calc == null)
         {
            calc = (CalculationService.PririraCalculationStrategy as global::Pririra.Calculation.Contracts.IDesignCodeMultipleCalculation).StaticCalculation as global::Pririra.Calculation.ETA.CalculationEU;
         }

         if (calc.Status.OK & Math.Abs(exc.u0 + 1) > 0.0001)
         {
            using (TextWriter tw = File.AppendText(LOG_PATH))
            {
               tw.WriteLine(MessageText(e.Message));
               ++errorCount;
            }
         }
      };

      // With 10 calculated rings, rings 1 to 8 are compared; with 3, rings 1 to 3. Ring numbers in
      // the messages are 1-based.
      for (int b = 0; b < Math.Min(hdb.Count, 8); b++)
      {
         try
         {
            Assert.AreEqual(excel[b].z.get_Value(Linear.mm), hdb[b].z.get_Value(Linear.mm), 0.01, string.Format("{0}.{1}[{2}. Ring].z", fqpn, propertyName, (b + 1)));
         }
         catch (Exception e)
         {
            errorAction.Invoke(e);
         }
         try
         {
            Assert.AreEqual(excel[b].vRd_c.get_Value(Distributedload.MPa), hdb[b].vRd_c.get_Value(Distributedload.MPa), 0.01, string.Format("{0}.{1}[{2}. Ring].vRd,c", fqpn, propertyName, (b + 1)));
         }
         catch (Exception e)
         {
            errorAction.Invoke(e);
         }
         try
         {
            Assert.AreEqual(excel[b].vRd_sy_MT.get_Value(Distributedload.MPa), hdb[b].vRd_sy_MT.get_Value(Distributedload.MPa), 0.01, string.Format("{0}.{1}[{2}. Ring].v_Rd,sy,MT", fqpn, propertyName, (b + 1)));
         }
         catch (Exception e)
         {
            errorAction.Invoke(e);
         }
         try
         {
            Assert.AreEqual(excel[b].lu.get_Value(Linear.mm), hdb[b].lu.get_Value(Linear.mm), 0.01, string.Format("{0}.{1}[{2}. Ring].lu", fqpn, propertyName, (b + 1)));
         }
         catch (Exception e)
         {
            errorAction.Invoke(e);
         }
         try
         {
            Assert.AreEqual(excel[b].u.get_Value(Linear.mm), hdb[b].u.get_Value(Linear.mm), 0.01, string.Format("{0}.{1}[{2}. Ring].u", fqpn, propertyName, (b + 1)));
         }
         catch (Exception e)
         {
            errorAction.Invoke(e);
         }
         try
         {
            Assert.AreEqual(excel[b].Au.get_Value(Surface.mm2), hdb[b].Au.get_Value(Surface.mm2), 0.01, string.Format("{0}.{1}[{2}. Ring].Au", fqpn, propertyName, (b + 1)));
         }
         catch (Exception e)
         {
            errorAction.Invoke(e);
         }
         try
         {
            Assert.AreEqual(excel[b].ved.get_Value(Distributedload.MPa), hdb[b].ved.get_Value(Distributedload.MPa), 0.01, string.Format("{0}.{1}[{2}. Ring].v_Ed", fqpn, propertyName, (b + 1)));
         }
         catch (Exception e)
         {
            errorAction.Invoke(e);
         }
         try
         {
            // The fatigue fields require both elements to be fatigue bond-proof types; otherwise
            // the as cast yields null, and the resulting exception is logged as a deviation.
            Assert.AreEqual((excel[b] as ExcelBondProofValues_FatigueDesign).beta_x_Vedfat_Div_uz_Div_VRdimax.get_Value(Distributedload.MPa), (hdb[b] as ProFi.Contracts.IBondProofValues_FatigueDesign).beta_x_Vedfat_Div_uz_Div_VRdimax.get_Value(Distributedload.MPa), 0.01, string.Format("{0}.{1}[{2}. Ring].BetaRed*max ved*gammaFat / VRd,max", fqpn, propertyName, (b + 1)));
         }
         catch (Exception e)
         {
            errorAction.Invoke(e);
         }
         try
         {
            Assert.AreEqual((excel[b] as ExcelBondProofValues_FatigueDesign).k_Add_045_x_beta_x_minVedfat_Div_uz_Div_VRdimax.get_Value(Distributedload.MPa), (hdb[b] as ProFi.Contracts.IBondProofValues_FatigueDesign).k_Add_045_x_beta_x_minVedfat_Div_uz_Div_VRdimax.get_Value(Distributedload.MPa), 0.01, string.Format("{0}.{1}[{2}. Ring].BetaRed*max ved*gammaFat / VRd,max", fqpn, propertyName, (b + 1)));
         }
         catch (Exception e)
         {
            errorAction.Invoke(e);
         }
         try
         {
            Assert.AreEqual((excel[b] as ExcelBondProofValues_FatigueDesign).utilisation_VRdimax, (hdb[b] as ProFi.Contracts.IBondProofValues_FatigueDesign).utilisation_VRdimax, 0.01, string.Format("{0}.{1}[{2}. Ring].Ausnutzung fat", fqpn, propertyName, (b + 1)));
         }
         catch (Exception e)
         {
            errorAction.Invoke(e);
         }
         try
         {
            Assert.AreEqual(excel[b].vRd_sy_HDB.get_Value(Distributedload.MPa), hdb[b].vRd_sy_HDB.get_Value(Distributedload.MPa), 0.01, string.Format("{0}.{1}[{2}. Ring].v_Rd,sy,FDBII", fqpn, propertyName, (b + 1)));
         }
         catch (Exception e)
         {
            errorAction.Invoke(e);
         }
         try
         {
            Assert.AreEqual(excel[b].req_vRd_sy_ZT.get_Value(Distributedload.MPa), hdb[b].req_vRd_sy_ZT.get_Value(Distributedload.MPa), 0.01, string.Format("{0}.{1}[{2}. Ring].v_Rd,sy,ZT", fqpn, propertyName, (b + 1)));
         }
         catch (Exception e)
         {
            errorAction.Invoke(e);
         }
         try
         {
            Assert.AreEqual(excel[b].req_Distance_ZT.get_Value(Linear.mm), hdb[b].req_Distance_ZT.get_Value(Linear.mm), 0.01, string.Format("{0}.{1}[{2}. Ring].s_GT", fqpn, propertyName, (b + 1)));
         }
         catch (Exception e)
         {
            errorAction.Invoke(e);
         }
      }
   }

   /// <summary>
   /// Writes each EColumnIndex value to the console, right-aligned in three characters and followed
   /// by its name.
   /// </summary>
   private void ListEColumnIndex()
   {
      foreach (var item in (int[])Enum.GetValues(typeof(EColumnIndex)))
      {
         Console.WriteLine("{0,3}  {1}", item, ((EColumnIndex)item).ToString());
      }
   }

   /// <summary>
   /// Appends a run summary to the skipped-positions log. It gives the number of calculations and
   /// deviations over the position range, points to the deviation log, and lists in ascending order
   /// the numbers skipped as not calculable.
   /// </summary>
   private void ListSkippedPositions()
   {
      using (TextWriter writer = File.AppendText(LOG_PATH_SkippedPositions))
      {
         // Placeholder {3} comes first, so calculationCount leads the sentence, followed by
         // startBspNr, endBspNr and errorCount.
         writer.WriteLine(string.Format("{3} Berechnungen von Position {0} bis Position {1}. Dabei sind {2} Abweichungen aufgetreten.", startBspNr, endBspNr, errorCount, calculationCount));
         if (File.Exists(LOG_PATH))
         {
            writer.WriteLine(string.Format("Die Abweichungen sind in der Datei \"{0}\" protokolliert.", new FileInfo(LOG_PATH).Name));
         }

         writer.WriteLine();

         // This count comes from the raw factory list, while the list below has duplicates
         // removed, so the two can differ when a number repeats.
         writer.WriteLine(string.Format("Es wurden {0} Positionen übersprungen, weil die Spalte \"Bewehrung\" den Eintrag \"#WERT!\" enthält.", NoCalculationNumbersFormExcel.Count));
         var noCalculationNumbers = GetCalculationExceptionIDs();
         if (noCalculationNumbers.Count > 0)
         {
            writer.WriteLine();
            writer.WriteLine("Folgende Positionen wurden übersprungen:");
            noCalculationNumbers.ForEach(n => writer.WriteLine(n.ToString()));
         }
      }
   }
}
}
