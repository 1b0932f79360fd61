/*
 * Runs the fatigue design calculation for each position in a spreadsheet test workbook and
 * compares its results against the expected values stored in that workbook. The static constructor
 * and ClassInit turn the workbook into a data root, save it, and fill two static dictionaries
 * keyed by position name: one from the data root and one from the workbook rows. The test method
 * works through the workbook keys, sets each data-root position as the view model and starts the
 * calculation service. It then reflects over the calculation's properties and compares the
 * simple-typed ones with same-named workbook properties, skipping a large ignore list.
 * Per-property mismatches are appended to a desktop log rather than thrown, so the test fails at
 * the end if that log exists or if any dictionary entries were not consumed.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.IO;
using System.Linq;
using System.Reflection;

using Microsoft.VisualStudio.TestTools.UnitTesting;

using Pririra.Calculation.Contracts;
using Pririra.Calculation.ETA;
using Pririra.Contracts;

using SellaVia.Common;
using SellaVia.Data;
using SellaVia.Measurement;

using ProFi.Contracts;
using ProFi.Project;


namespace Pririra.ExcelUnitTests.ETA_NOR_Fatigue
{
	[TestClass]
	public class ExcelTest : ExcelTestBase
	{
		/// <summary>
		/// Backing field for TestContext, which the test framework assigns before each test.
		/// </summary>
		private TestContext m_testContextInstance;
		/// <summary>
		/// Positions read from the data root, keyed by name; filled in ClassInit and emptied entry
		/// by entry in the test loop, so any leftover entry fails the test.
		/// </summary>
		protected static Dictionary<string, IBasePosition> m_hdbPositionDictionary;
		/// <summary>
		/// Workbook positions keyed by name; its keys decide which positions the test loop visits.
		/// </summary>
		protected static Dictionary<string, ExcelPosition> m_excPositionDictionary;
		/// <summary>
		/// Desktop log of value mismatches; it is deleted in the static constructor, so its
		/// existence after the loop means this run logged at least one deviation.
		/// </summary>
		protected static string LOG_PATH;
		protected static string LOG_PATH_SkippedPositions;

		private string RequestingID;
		/// <summary>
		/// Position numbers that the workbook loader reports as not calculable; they feed
		/// GetCalculationExceptionIDs and the skipped count in the summary.
		/// </summary>
		private static List<int> NoCalculationNumbersFormExcel;
		/// <summary>
		/// Inclusive range of position numbers the test loop compares; positions outside it are
		/// consumed without comparison.
		/// </summary>
		protected int startBspNr;
		protected int endBspNr;
		/// <summary>
		/// Incremented once per mismatch written to LOG_PATH; reset at the start of the test
		/// method.
		/// </summary>
		private int errorCount;
		/// <summary>
		/// Counts every key the loop processes, including skipped ones, and is reported in the
		/// summary.
		/// </summary>
		private int calculationCount;
		/// <summary>
		/// ID of the option chosen for options requests; if no option has this ID, the request's
		/// answer is left untouched.
		/// </summary>
		protected string OptionAnswer = string.Empty;
		/// <summary>
		/// Answers for yes/no requests, keyed by request ID.
		/// </summary>
		protected Dictionary<string, YesNoRequest> YesNoAnswers = new Dictionary<string, YesNoRequest>();

		/// <summary>
		/// Runs before ClassInit and sets the workbook name, the row range and both log paths,
		/// which ClassInit and loadExcPositions read.
		/// </summary>
		static ExcelTest()
		{
			XlsFileName = $@"FDB_II_EU_NOR_Unit_Tests.xlsm";
			// Rows 9 to 1987 are reused by loadExcPositions, so the data root and the workbook
			// positions come from the same rows.
			ExcelDataRootGenerator = new ExcelDataRootGenerator {
				DesignCode = "ETANOR",
				FirstDataRowNumber = 9,
				LastDataRowNumber = 1987
			};

			LOG_PATH = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), $@"ExcelTest.FDB II-EU-NOR (Ermüdung).txt");
			LOG_PATH_SkippedPositions = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), $@"ExcelTest.FDB II-EU-NOR (Ermüdung) (übersprungene Positionen).txt");

			// File.Delete does not throw when the file is absent, so a first run works. Clearing
			// old logs keeps the final File.Exists check limited to this run.
			File.Delete(LOG_PATH);
			File.Delete(LOG_PATH_SkippedPositions);
		}

		public ExcelTest()
		{
		}

		public static string XlsFileName { get; set; }

		public static ExcelDataRootGenerator ExcelDataRootGenerator { get; set; }

		/// <summary>
		///Gets or sets the test context which provides
		///information about and functionality for the current test run.
		///</summary>
		public TestContext TestContext {
			get { return m_testContextInstance; }
			set { m_testContextInstance = value; }
		}

		public ProFi.Contracts.IViewController ViewController { get; set; }
		public ICalculationService CalculationService { get; set; }
		public IRequestService Request { get; set; }
		public IOptionsService OptionsService { get; set; }

		/// <summary>
		/// Must complete before any test, because it fills the static dictionaries that the test
		/// method consumes.
		/// </summary>
		[ClassInitialize]
		public static void ClassInit(TestContext testContext)
		{
			ProgramProperties.UseOldBoundProofData = false;

			// Sets the private static productName field of the WinForms Application class by
			// reflection; for a static field, SetValue ignores its first argument.
			typeof(System.Windows.Forms.Application).GetField(@"productName", BindingFlags.Static | BindingFlags.Public | BindingFlags.NonPublic).SetValue(System.Windows.Forms.Application.ProductName, "HDB");
			typeof(System.Windows.Forms.Application).GetField(@"productVersion", BindingFlags.Static | BindingFlags.Public | BindingFlags.NonPublic);

			if (testContext != null)
			{
				var unitTestDir = UnitTestProperties.Directory;

				m_hdbPositionDictionary = new Dictionary<string, IBasePosition>();
				m_excPositionDictionary = new Dictionary<string, ExcelPosition>();

				// DESICN: GTI-1993
				StructurePosition.PositionTag = "HDB_CALCULATION";

				var xlsxPath = Path.Combine(UnitTestProperties.Directory, @"ExcelTests", XlsFileName);

				// If the workbook is absent, nothing is loaded; the test then fails because Last()
				// on an empty dictionary throws.
				if (File.Exists(Path.Combine(unitTestDir, xlsxPath)))
				{
					// The root is cleared first so that the generated data root holds only this
					// workbook's positions.
					ApplicationServices.getSingletonService<IDataElementService>().Root.Clear();

					// Replaces the text after the last dot, e.g. "…\FDB_II_EU_NOR_Unit_Tests.xlsm"
					// becomes "…\FDB_II_EU_NOR_Unit_Tests.hdb".
					var hdbPath = xlsxPath.Substring(0, xlsxPath.LastIndexOf('.')) + @".hdb";

					ExcelDataRootGenerator.SaveAsHDB(ApplicationServices.getSingletonService<IDataElementService>(), xlsxPath);

					// DESIGN: Round-Robin-Test (GTI-2897)
					ApplicationServices.getSingletonService<IDataElementService>().Root.Save(Path.Combine(UnitTestProperties.Directory, hdbPath));

					// An empty file name skips reloading, so positions are taken from the root
					// just generated in memory.
					loadHDBPositions(string.Empty);
					loadExcPositions(xlsxPath);
				}
			}
		}

		/// <summary>
		/// Class cleanup, overloading the ClassInit name: resets the bound-proof flag and destroys
		/// the application services once all tests have run.
		/// </summary>
		[ClassCleanup]
		public static void ClassInit()
		{
			ProgramProperties.UseOldBoundProofData = false;
			ApplicationServices.Destroy();
		}

		/// <summary>
		/// Before each test, resolves the services, refreshes the view, unlocks and enables the
		/// plus service, and sets its private isErrorAsWarning field to true when that field
		/// exists.
		/// </summary>
		[TestInitialize]
		public void MyTestInitialize()
		{
			ViewController = ApplicationServices.GetInstance().GetService<ProFi.Contracts.IViewController>();
			CalculationService = ApplicationServices.GetInstance().GetService<ICalculationService>();
			Request = ApplicationServices.GetInstance().GetService(typeof(IRequestService)) as IRequestService;

			ViewController.Refresh();

			var plusService = ApplicationServices.GetInstance().GetService(typeof(IPlusService)) as IPlusService;
			plusService.WillUnlock(Password.GetPassword());
			plusService.Enabled = true;

			var isErrorAsWarning = plusService.GetType().GetField(@"isErrorAsWarning", BindingFlags.NonPublic | BindingFlags.Instance);

			if (isErrorAsWarning != null)
			{
				isErrorAsWarning.SetValue(plusService, true);
			}

			OptionsService = ApplicationServices.GetInstance().GetService<IOptionsService>();
		}

		/// <summary>
		/// Answers requests raised while a calculation runs. A yes/no request gets the stored
		/// answer for its ID, and an unknown ID is left unanswered. An options request gets the
		/// first option whose ID equals OptionAnswer.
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
				IOptionsRequest optionsRequest = e.Request as IOptionsRequest;
				for (int i = 0; i <= optionsRequest.Options.Count - 1; i++)
				{
					if (optionsRequest.Options[i].ID == OptionAnswer)
					{
						optionsRequest.Answer = optionsRequest.Options[i];
						break;
					}
				}
			}
		}

		#region Zusatztests



		[TestMethod]
		[TestCategory("FDB II - Exceltests")]
		public void Compare_ETA_NOR_FatigueDesign()
		{
			errorCount = 0;
			// The handler must be attached before any calculation starts, so that requests raised
			// during Compare receive the prepared answers.
			Request.Requesting += new IRequesting.RequestingEventHandler(calculation_Requesting);

			YesNoAnswers.Clear();
			// These five request IDs are answered Yes; every options request is answered with the
			// option whose ID is "Cancel".
			YesNoAnswers.Add("RohGreaterEqualMinRoh", YesNoRequest.Yes);
			YesNoAnswers.Add("VEdGreaterVRdmaxIncreaseRoh", YesNoRequest.Yes);
			YesNoAnswers.Add("ContinuousPerimeterIsNotPossible", YesNoRequest.Yes);
			YesNoAnswers.Add("ContinuousPerimeterIsPossible", YesNoRequest.Yes);
			YesNoAnswers.Add("BondProofLatticeGriderDistanceToSmallSwitchToFDBII", YesNoRequest.Yes);
			OptionAnswer = "Cancel";

			List<AssertFailedException> hlist = new List<AssertFailedException>();

			startBspNr = 1;
			// The upper bound is the position number of the last enumerated workbook entry, and
			// the lower bound is 1.
			endBspNr = m_excPositionDictionary.Last().Value.PositionNumber;

			var calculationExceptionIDs = GetCalculationExceptionIDs();

			// The keys are copied because both dictionaries are modified inside the loop.
			IList<string> hdbKeys = new List<string>(m_excPositionDictionary.Keys);

			// Each pass takes the first key and removes it in finally, even after a failure, so
			// the loop always ends after one pass per key.
			while (hdbKeys.Count > 0)
			{
				var hdbKey = hdbKeys[0];
				calculationCount++;

				try
				{
					// Every workbook name must also exist in the data-root dictionary; otherwise
					// the lookup throws KeyNotFoundException, which the AssertFailedException
					// catch does not handle, and the test stops.
					var exc = m_excPositionDictionary[hdbKeys[0]];
					var hdb = m_hdbPositionDictionary[hdbKey];
					var pos = exc.PositionNumber;

					// A position is compared only if it is in range, not excluded, and marked as
					// fatigue design; for example, position 12 with IsFatigueDesign false is
					// consumed without a calculation.
					if ((pos >= startBspNr) && (pos <= endBspNr) && (calculationExceptionIDs.Contains(pos) == false) && (exc.IsFatigueDesign == true))
					{
						Compare(hdb, exc);
					}
				}
				catch (AssertFailedException ex)
				{
					// Assertion failures are kept only when neither AsC nor u0 is -1 within 1e-4;
					// for example, AsC = -1.00005 differs from -1 by 0.00005, so that failure is
					// dropped.
					if ((Math.Abs(m_excPositionDictionary[hdbKeys[0]].AsC + 1.0) > 1e-4) && (Math.Abs(m_excPositionDictionary[hdbKeys[0]].u0 + 1.0) > 1e-4))
					{
						hlist.Add(ex);
						Console.WriteLine(@"Assert failed on {0}:\t{1}", hdbKey, ex.Message);
					}
				}
				finally
				{
					if (m_hdbPositionDictionary.ContainsKey(hdbKey))
					{
						m_hdbPositionDictionary.Remove(hdbKey);
					}

					if (m_excPositionDictionary.ContainsKey(hdbKey))
					{
						m_excPositionDictionary.Remove(hdbKey);
					}

					hdbKeys.RemoveAt(0);
				}
			}

			// The summary is written only when at least one mismatch was logged.
			if (File.Exists(LOG_PATH))
			{
				ListSkippedPositions();
			}

			// Data-root positions whose names never appear in the workbook remain in the
			// dictionary and fail this assertion.
			Assert.AreEqual(0, m_excPositionDictionary.Keys.Count, "remaining excel positions");
			Assert.AreEqual(0, m_hdbPositionDictionary.Keys.Count, "remaining hdb positions");

			// Mismatches logged by the per-property Compare never throw, so they surface here as a
			// test failure.
			Assert.IsFalse(File.Exists(LOG_PATH), $@"Fehler in der Datei: ""{LOG_PATH}"" dokumentiert.");

			Assert.IsFalse(hlist.Count > 0, @"Test failed");

			// Reached only if every preceding assertion passed.
			LatticeGirderArrangementStrategyCase9.default_nom_cr = 0;
		}

		/// <summary>
		/// Optionally loads a file into the root, then flattens its component tree. Each item is
		/// cast to HDBPosition, and a duplicate name makes Dictionary.Add throw.
		/// </summary>
		protected static void loadHDBPositions(string fileName)
		{
			var root = ApplicationServices.getSingletonService<IDataElementService>().Root;
			if (!String.IsNullOrEmpty(fileName))
			{
				root.Load(fileName);
			}
			var cacheDictionary = getPositions(root.RootComponent);

			m_hdbPositionDictionary.Clear();
			foreach (HDBPosition item in cacheDictionary)
			{
				m_hdbPositionDictionary.Add(item.Name, item);

			}
		}

		/// <summary>
		/// Reads the workbook rows with the same row bounds as the generator; a duplicate position
		/// name makes Add throw.
		/// </summary>
		protected static void loadExcPositions(string fileName)
		{
			var fileLoader = new ExcelPositionFactory {
				FirstDataRowNumber = ExcelDataRootGenerator.FirstDataRowNumber,
				LastDataRowNumber = ExcelDataRootGenerator.LastDataRowNumber
			};

			var cacheList = fileLoader.LoadFile(fileName);
			NoCalculationNumbersFormExcel = fileLoader.NoCalculationNumbers;

			m_excPositionDictionary.Clear();
			foreach (var item in cacheList)
			{
				m_excPositionDictionary.Add(item.Name, item);
			}
		}

		/// <summary>
		/// Collects positions depth-first in list order. An element that is a position is not
		/// searched for nested elements, and a null component yields an empty list.
		/// </summary>
		private static IList<IBasePosition> getPositions(StructureComponent component)
		{
			var result = new List<IBasePosition>();
			if (component != null)
			{
				foreach (var elem in component.List)
				{
					if (elem is IBasePosition)
					{
						result.Add(elem as IBasePosition);
					}
					else if (elem is StructureComponent)
					{
						result.AddRange(getPositions(elem as StructureComponent));
					}
				}
			}

			return result;
		}

		/// <summary>
		/// Removes duplicates and sorts ascending, e.g. {7, 3, 7} becomes [3, 7]; it is virtual so
		/// a derived test can change the excluded set.
		/// </summary>
		protected virtual List<int> GetCalculationExceptionIDs()
		{
			return new List<int>().Union(NoCalculationNumbersFormExcel).OrderBy(n => n).ToList();
		}

		/// <summary>
		/// Makes the position the view model, runs the calculation, and takes the CalculationEU
		/// either directly or from a MultipleCalculation's DynamicCalculation. It then builds the
		/// ignore list from the position's inputs and compares every remaining supported property.
		/// </summary>
		private void Compare(IBasePosition position, ExcelPosition excelPosition)
		{
			// Typhus! Übergabe Position als Model
			ViewController.Model = (IModel)position;

			// Start must follow the model assignment so that the calculation runs on this
			// position.
			CalculationService.Start();

			CalculationEU calculation = CalculationService.PririraCalculationStrategy as CalculationEU;

			if (calculation == null)
			{
				calculation = (CalculationService.PririraCalculationStrategy as MultipleCalculation).DynamicCalculation as CalculationEU;
			}

			// Public properties of the concrete calculation type; they are filtered by type below
			// and matched by name against the workbook position.
			var hdbPropertyInfo = new List<PropertyInfo>(calculation.GetType().GetProperties());

			// HDB-Abhängikeiten, siehe NameOfPropertyValueFor_XXXX
			var propertiesToIgnore = new List<string>() {
				@"GirdersCount",
				@"StrategyModel",
				@"DesignCode",
				@"GeoCase",
				@"HasOpenings",

				nameof(CalculationEU.Openings),
				@"PositionOfEdge",
				@"LatticeGirderDirection",
				@"JointParallelToFDB",
				@"JointPerpendicularToFDB",
				@"DistanceBesideColumn",
				@"DistanceToFaceOfColumn",
				@"IsVerificationOfShearAtTheInterface",
				@"SlabType",
				@"p",
				@"Beta",
				@"DIN4149",
				@"latticeGirderArrangementStrategy",
				@"aIsBladeColumn",
				@"bIsBladeColumn",
				@"IsBladeColumn",

				@"a1",
				@"b1",
				@"fck",
				@"fcd",
				@"fyk",
				@"fyk_FDBII",

				// durch FDBII Kennzeichnung ind HDB abhängig
				@"max_roh",
				@"ucrit",
				@"vRdc_m_crit",
				@"vRdc_m_a",
				@"min_vRdc_m_crit",
				@"min_vRdc_m_a",
				@"VRdc_max",
				@"CRdc_a",
				@"PerimeterType",
				@"InnerPerimeterType",
				@"OuterPerimeterType",

				@"eta",
				@"AsReq",
				@"As_Req",

				// nur bei Divisor (JOKER)
				@"AsReqUaDelta1cm",
				@"CircularRingWidths",

				@"Arrangement",
				@"DirectionOfLoad",
				@"UpperLoopOfDiagonals",
				@"MaxLatticeGirderLength",
				@"ls_prov",
				@"ErrorID",
				@"IsReinforcementRequired",

				@"VEd_x_BetaFactor",
				@"LoadIncreaseResults",
				@"d_crit",
				@"InnerPerimeter",
				@"OuterPerimeter",

				// DesignCode-Abhängig
				@"kappa",
				@"VRdmax_u0_Formula",

				// GT - bei FDBII Konstruktiv das gleich wie VEdm, Anforderung 2.1.2.4
				@"BetaRed", //, Anforderung 2.1.2.4
				@"MaxRho",
				@"Rho",
				@"ACrit",
				@"CRdc_VRdMax",
				@"VRdcAddDeltaVEd",
				@"ls_ACrit",
				@"ucrit_ls_ACrit",
				@"vRdc1_m2",
				@"vmin_Factor",
				@"vmin_m2",
				@"Acrit_lsw",
				@"VRdc_a",
				@"VRdc_aAddDeltaVEd",
				@"vRdc_a_m2",
				@"vmin_a_m2",

				// Anforderung 26.05.2015 eingebaut
				@"LsAvailable",
				@"LsReq",
				@"UAvailable",
				@"UReq",
				@"VEdM",
				@"VRdCtM",
				// Anforderung 22.09.2015
				@"BoundProofIsSuccess",

                // GTI-1993: Excel darf nicht unmittelbar von Datenklasse abhängig sein
                @"Product",

				@"Status",
				@"IsDataWritingBack",
				@"IsRepeated",
				@"RhoProvider",
				@"IsOk",
				@"ErrorCode",

				// muss IsEdgeLeft, _Right usw. ersetzen - NewFatigueDesign
				@"IsEdgeDown",
				@"IsEdgeLeft",
				@"IsEdgeRight",
				@"IsEdgeUp",

				@"ReqRohBondProof15d",
				@"minRohDIN4149",
				@"vorhRohDIN4149",

				@"VRdcMaxPreFactor",

				@"IsManualInputMaxGirdBesidesCount",
				@"IsManualInputMaxGirdFrontCount",
				@"MaxGirdBesidesCount",
				@"MaxGirdFrontCount",
				@"BoundProofLatticeGirderAgainstShearSummary",

				@"IsMaximumAggregateSizeD_maxLittle16mm",
				@"IsCourseAggregateAmountLittle50Procent",
				@"IsSoftRockAsCoarseAggregate",

				@"MinRhoMoments",

				@"MinRhoMomentsX",
				@"MinRhoMomentsY",

              @"ArrangeFdbIIConstructively",
				@"MinLatticeGirderLength",

				@"JointWidth",
				@"l_bar_x",
				@"l_bar_y",

				@"l_bar_x_Formula",
				@"l_bar_y_Formula",

				@"l_bar_x_Slablength",
				@"l_bar_y_Slablength",

				@"l_bar_x_Slablength_Formula",
				@"l_bar_y_Slablength_Formula",
				@"ElementStaggering",
				@"DiameterTransverseReinforcement",
				@"DiameterLongitudinalReinforcement",
				@"LatticeGirderHeightsFreely",
				@"VRdc_out_fat",

                @"IsSimultaneouslyStaticAndFatigueLoading",
                @"IsSkipBoundproofErrors",
                @"lout",
                @"lcrit",
                @"BetaRedEQBeta",
                @"ParallelAligned"
			};


			// Non-fatigue positions ignore every fatigue output. Fatigue positions still compare
			// most fatigue outputs and ignore only the few added in the else branch.
			if (excelPosition.IsFatigueDesign == false)
			{
                //Fatigue

                propertiesToIgnore.Add("IsFatigueDesign");
                propertiesToIgnore.Add("Min_VEd_fat");
                propertiesToIgnore.Add("Max_VEd_fat");
                propertiesToIgnore.Add("NumberOfLoadCycles");
                propertiesToIgnore.Add("Is_As_necessary_fat");

                propertiesToIgnore.Add("k_Fat_VRdc");
                propertiesToIgnore.Add("beta_x_max_Ved_Div_VRdc");
                propertiesToIgnore.Add("k_Add_045_x_beta_x_minVed_Div_VRdc");

                propertiesToIgnore.Add("k_Fat_VRdmax");
                propertiesToIgnore.Add("beta_x_max_Ved_Div_VRdmax");
                propertiesToIgnore.Add("k_Add_045_x_beta_x_minVed_Div_VRdmax");

                propertiesToIgnore.Add("k_Fat_VRdc_out");
                propertiesToIgnore.Add("betaRed_x_max_Ved_Div_VRdc_out");
                propertiesToIgnore.Add("k_Add_045_x_betaRed_x_minVed_Div_VRdc_out");

                propertiesToIgnore.Add("Is_VRdmaxFatGreaterAllowed");
                                              
                propertiesToIgnore.Add("Gamma_fat");
                propertiesToIgnore.Add("Delta_Sk");
                propertiesToIgnore.Add("DeltaSigmaRsk");

                propertiesToIgnore.Add("As_req_fat");
            }
			else
			{
                //Fatigue

                propertiesToIgnore.Add("IsFatigueDesign");

                // NumberOfLoadCycles is compared only for the Case1_1Directions loading case.
                var designcase = (position as HDBPosition).Pririra.FatigueDesign.DesignCase;
                if (designcase != EFatigueLoadingCase.Case1_1Directions)
                {
                    propertiesToIgnore.Add("NumberOfLoadCycles");
				}
				
                propertiesToIgnore.Add("Is_As_necessary_fat");

                propertiesToIgnore.Add("k_Fat_VRdc_out");

                //Modell -> Excel
                propertiesToIgnore.Add("Is_VRdmaxFatGreaterAllowed");

                propertiesToIgnore.Add("DeltaSigmaRsk");
            }

            //Linkes Modell -> Excel
            #region

            switch (position.Common.UnitCase)
			{
				// Unit cases 5 to 7 skip b, case 8 skips u0, a and b, case 9 skips u0 and b, and
				// all other cases add nothing.
				case 5:
				case 6:
				case 7:
					{
						propertiesToIgnore.Add("b");
						break;
					}

				case 8:
					{
						propertiesToIgnore.Add("u0");
						propertiesToIgnore.Add(@"a");
						propertiesToIgnore.Add("b");
						break;
					}

				case 9:
					{
						propertiesToIgnore.Add("u0");
						propertiesToIgnore.Add("b");
						break;
					}
			}
			#endregion

			// Looks up "Is_As_necessary"; when the calculation lacks it, both flags stay true and
			// the block at 596 does not apply.
			var is_As_necess_fat_PropertyInfo = hdbPropertyInfo.Where(pet => pet.Name == @"Is_As_necessary").FirstOrDefault();
			bool Is_As_necess_fat_Model = true;
			bool Is_As_necess_fat_Excel = true;
			if (is_As_necess_fat_PropertyInfo != null)
			{
				Is_As_necess_fat_Model = (bool)is_As_necess_fat_PropertyInfo.GetValue(calculation, null);
				Is_As_necess_fat_Excel = (bool)excelPosition.GetType().GetProperty(is_As_necess_fat_PropertyInfo.Name).GetValue(excelPosition, null);
			}

			// An expected AsC of -1 within 0.0001 excludes AsC and both l_bar values from the
			// comparison.
			if (Math.Abs(excelPosition.AsC + 1) < 0.0001)
			{
				propertiesToIgnore.Add("AsC");
				propertiesToIgnore.Add("l_bar_x");
				propertiesToIgnore.Add("l_bar_y");
            }

			// Requirement and fatigue outputs are ignored only when model and workbook both report
			// false, so a disagreement on that flag still leads to these values being compared.
			if ((Is_As_necess_fat_Model == false) && (Is_As_necess_fat_Excel == false))
			{
				propertiesToIgnore.Add("As_Req");
				propertiesToIgnore.Add("ua_req");
				propertiesToIgnore.Add("ls_req");
				propertiesToIgnore.Add("BetaRed_req");

                propertiesToIgnore.Add("k_Fat_VRdmax");
                propertiesToIgnore.Add("beta_x_max_Ved_Div_VRdmax");
                propertiesToIgnore.Add("k_Add_045_x_beta_x_minVed_Div_VRdmax");

                propertiesToIgnore.Add("k_Fat_VRdc_out");
                propertiesToIgnore.Add("betaRed_x_max_Ved_Div_VRdc_out");
                propertiesToIgnore.Add("k_Add_045_x_betaRed_x_minVed_Div_VRdc_out");

                //Fatigue
                propertiesToIgnore.Add("Gamma_fat");
                propertiesToIgnore.Add("As_req_fat");
            }

			// Without shear verification, the bond proof ring list and its length are not
			// compared.
			if ((position as HDBPosition).Pririra.VerificationOfShear == false)
			{
				propertiesToIgnore.Add("BoundProofList");
				propertiesToIgnore.Add("l_sw_BondProof");
			}
			#region SelektP4

			// Keeps only bool, double, int, string, List<double> and bond-proof-list properties.
			// The i-- after RemoveAt re-checks the element that moved into slot i; for example,
			// with [double, object, object, int], removing index 1 lets index 1 check the second
			// object next.
			for (int i = 0; i <= hdbPropertyInfo.Count - 1; i++)
			{
				PropertyInfo propertyInfo = hdbPropertyInfo[i];
				if ((propertyInfo.PropertyType != typeof(bool)) && (propertyInfo.PropertyType != typeof(double)) && (propertyInfo.PropertyType != typeof(int)) && (propertyInfo.PropertyType != typeof(string)) && (propertyInfo.PropertyType != typeof(List<double>)) && (propertyInfo.PropertyType != typeof(IList<ProFi.Contracts.IBondProofValues>)))
				{
					hdbPropertyInfo.RemoveAt(i--);
				}
			}
			#endregion


			// Each property is compared in its own call, which catches its own errors, so one
			// mismatch does not stop the remaining comparisons.
			foreach (var propertyInfo in hdbPropertyInfo)
			{
				if (!propertiesToIgnore.Contains(propertyInfo.Name))
				{
					Compare(calculation, excelPosition, propertyInfo, string.Format("{0}", excelPosition.Name));
				}
			}
		}

		/// <summary>
		/// Compares one calculation property with the workbook property of the same name. Doubles
		/// use a tolerance from getDelta, lists are compared element-wise, the bond proof list is
		/// compared ring by ring, and all other types use Equals. Any exception is caught and
		/// logged under the status and u0 rule, and never rethrown.
		/// </summary>
		private void Compare(object hdb, ExcelPosition exc, PropertyInfo property, string fqpn)
		{
			var excProperty = exc.GetType().GetProperty(property.Name);

			try
			{
				// A property missing from the workbook type fails here, and the message includes
				// the calculated value.
				Assert.IsNotNull(excProperty, string.Format(@"{0} not found on ExcelPosition. HDB-Value: {1}", property.Name, property.GetValue(hdb, null)));

				if (property.PropertyType == typeof(double))
				{
					var hdbx = Convert.ToDouble(property.GetValue(hdb, null));
					var excx = Convert.ToDouble(excProperty.GetValue(exc, null));

					var delta = exc.getDelta(property.Name, excx);

					Assert.AreEqual(excx, hdbx, delta, (string.Format(@"{0}.{1}", fqpn, property.Name)));
				}
				else if (property.PropertyType == typeof(List<double>))
				{
					var hdbx = property.GetValue(hdb, null) as List<double>;
					var excx = excProperty.GetValue(exc, null) as List<double>;

					// Only the shorter length is compared; for example, 5 calculated and 3
					// expected values check indices 0 to 2 only.
					for (int i = 0; i < Math.Min(hdbx.Count, excx.Count); i++)
					{
						var delta = exc.getDelta(property.Name, excx[i]);

						Assert.AreEqual(excx[i], hdbx[i], delta, (string.Format(@"{0}.{1}({2})", fqpn, property.Name, exc.IndexName(property.Name, i))));
					}
				}
				else if (property.Name == @"BoundProofList")
				{
					var hdbx = property.GetValue(hdb, null) as IList<IBondProofValues>;
					var excx = excProperty.GetValue(exc, null) as IList<IBondProofValues>;

					CompareBoundProofList(exc, hdbx, excx, fqpn, property.Name);
				}
				else
				{
					Assert.AreEqual(excProperty.GetValue(exc, null), property.GetValue(hdb, null), (string.Format(@"{0}.{1}", fqpn, property.Name)));
				}
			}
			catch (Exception ex)
			{
				// This uses the static calculation of an IDesignCodeMultipleCalculation, while
				// Compare(position, …) uses the dynamic one.
				var calculation = CalculationService.PririraCalculationStrategy as CalculationEU;

				if (calculation == null)
				{
					calculation = (CalculationService.PririraCalculationStrategy as IDesignCodeMultipleCalculation).StaticCalculation as CalculationEU;
				}

				// The mismatch is logged only when the calculation status is OK and u0 is not -1
				// within 0.0001; otherwise it is discarded.
				if ((calculation.Status.OK == true) && (Math.Abs(exc.u0 + 1) > 0.0001))
				{
					using (TextWriter writer = File.AppendText(LOG_PATH))
					{
						writer.WriteLine(MessageText(ex.Message));
						errorCount++;
					}
				}
			}
		}

		/// <summary>
		/// Compares up to the first eight rings field by field, with a tolerance of 0.01 in mm, mm²
		/// or MPa. Each field has its own try, so an index past the end of the workbook list or a
		/// failed cast is logged like a value mismatch.
		/// </summary>
		private void CompareBoundProofList(ExcelPosition exc, IList<IBondProofValues> hdb, IList<IBondProofValues> excel, string fqpn, string propertyName)
		{
			// Shared handler that takes the dynamic calculation, falls back to the static one, and
			// applies the same logging rule as the per-property Compare.
			Action<Exception> handException = new Action<Exception>(e => {
				var calculation = (CalculationService.PririraCalculationStrategy as MultipleCalculation).DynamicCalculation as CalculationEU;

				if (calculation == null)
				{
					calculation = (CalculationService.PririraCalculationStrategy as MultipleCalculation).StaticCalculation as CalculationEU;
				}

				if ((calculation.Status.OK == true) && (Math.Abs(exc.u0 + 1) > 0.0001))
				{
					using (TextWriter writer = File.AppendText(LOG_PATH))
					{
						writer.WriteLine(MessageText(e.Message));
						errorCount++;
					}
				}
			});

			// For example, 10 calculated rings give 8 comparisons and 3 rings give 3; any extra
			// workbook rings are never checked.
			for (int i = 0; i < Math.Min(hdb.Count, 8); i++)
			{
				try
				{
					Assert.AreEqual(excel[i].z.get_Value(Linear.mm), hdb[i].z.get_Value(Linear.mm), 1e-2, (string.Format(@"{0}.{1}[{2}. Ring].z", fqpn, propertyName, i + 1)));
				}
				catch (Exception ex)
				{
					handException(ex);
				}

				try
				{
					Assert.AreEqual(excel[i].vRd_c.get_Value(Distributedload.MPa), hdb[i].vRd_c.get_Value(Distributedload.MPa), 1e-2, (string.Format(@"{0}.{1}[{2}. Ring].vRd,c", fqpn, propertyName, i + 1)));
				}
				catch (Exception ex)
				{
					handException(ex);
				}

				try
				{
					Assert.AreEqual(excel[i].vRd_sy_MT.get_Value(Distributedload.MPa), hdb[i].vRd_sy_MT.get_Value(Distributedload.MPa), 1e-2, (string.Format(@"{0}.{1}[{2}. Ring].v_Rd,sy,MT", fqpn, propertyName, i + 1)));
				}
				catch (Exception ex)
				{
					handException(ex);
				}

				try
				{
					Assert.AreEqual(excel[i].lu.get_Value(Linear.mm), hdb[i].lu.get_Value(Linear.mm), 1e-2, (string.Format(@"{0}.{1}[{2}. Ring].lu", fqpn, propertyName, i + 1)));
				}
				catch (Exception ex)
				{
					handException(ex);
				}

				try
				{
					Assert.AreEqual(excel[i].u.get_Value(Linear.mm), hdb[i].u.get_Value(Linear.mm), 1e-2, (string.Format(@"{0}.{1}[{2}. Ring].u", fqpn, propertyName, i + 1)));
				}
				catch (Exception ex)
				{
					handException(ex);
				}

                try
                {
                    Assert.AreEqual(excel[i].Au.get_Value(Surface.mm2), hdb[i].Au.get_Value(Surface.mm2), 1e-2, (string.Format(@"{0}.{1}[{2}. Ring].Au", fqpn, propertyName, i + 1)));
                }
                catch (Exception ex)
                {
                    handException(ex);
                }

                try
				{
					Assert.AreEqual(excel[i].ved.get_Value(Distributedload.MPa), hdb[i].ved.get_Value(Distributedload.MPa), 1e-2, (string.Format(@"{0}.{1}[{2}. Ring].v_Ed", fqpn, propertyName, i + 1)));
				}
				catch (Exception ex)
				{
					handException(ex);
				}

				try
				{
                    // Casts both rings to their fatigue-specific types; a ring of another type
                    // yields null, and the resulting exception is logged through the handler.
                    Assert.AreEqual((excel[i] as ExcelBondProofValues_FatigueDesign).beta_x_Vedfat_Div_uz_Div_VRdimax.get_Value(Distributedload.MPa), (hdb[i] as IBondProofValues_FatigueDesign).beta_x_Vedfat_Div_uz_Div_VRdimax.get_Value(Distributedload.MPa), 1e-2, (string.Format(@"{0}.{1}[{2}. Ring].BetaRed*max ved*gammaFat / VRd,max", fqpn, propertyName, i + 1)));
                }
				catch (Exception ex)
				{
					handException(ex);
				}

                try
                {
                    Assert.AreEqual((excel[i] as ExcelBondProofValues_FatigueDesign).k_Add_045_x_beta_x_minVedfat_Div_uz_Div_VRdimax.get_Value(Distributedload.MPa), (hdb[i] as IBondProofValues_FatigueDesign).k_Add_045_x_beta_x_minVedfat_Div_uz_Div_VRdimax.get_Value(Distributedload.MPa), 1e-2, (string.Format(@"{0}.{1}[{2}. Ring].BetaRed*max ved*gammaFat / VRd,max", fqpn, propertyName, i + 1)));
                }
                catch (Exception ex)
                {
                    handException(ex);
                }

                try
                {
                    // Utilisation is a plain value, so it is compared without a unit conversion.
                    Assert.AreEqual((excel[i] as ExcelBondProofValues_FatigueDesign).utilisation_VRdimax, (hdb[i] as IBondProofValues_FatigueDesign).utilisation_VRdimax, 1e-2, (string.Format(@"{0}.{1}[{2}. Ring].Ausnutzung fat", fqpn, propertyName, i + 1)));
                }
                catch (Exception ex)
                {
                    handException(ex);
                }

                try
                {
                    Assert.AreEqual(excel[i].vRd_sy_HDB.get_Value(Distributedload.MPa), hdb[i].vRd_sy_HDB.get_Value(Distributedload.MPa), 1e-2, (string.Format(@"{0}.{1}[{2}. Ring].v_Rd,sy,FDBII", fqpn, propertyName, i + 1)));
				}
				catch (Exception ex)
				{
					handException(ex);
				}

				try
				{
                    Assert.AreEqual(excel[i].req_vRd_sy_ZT.get_Value(Distributedload.MPa), hdb[i].req_vRd_sy_ZT.get_Value(Distributedload.MPa), 1e-2, (string.Format(@"{0}.{1}[{2}. Ring].v_Rd,sy,ZT", fqpn, propertyName, i + 1)));
				}
				catch (Exception ex)
				{
					handException(ex);
				}

				try
				{
					Assert.AreEqual(excel[i].req_Distance_ZT.get_Value(Linear.mm), hdb[i].req_Distance_ZT.get_Value(Linear.mm), 1e-2, (string.Format(@"{0}.{1}[{2}. Ring].s_GT", fqpn, propertyName, i + 1)));
				}
				catch (Exception ex)
				{
					handException(ex);
				}
			}
		}

		/// <summary>
		/// Prints every EColumnIndex value, right-aligned to width 3, followed by its name.
		/// </summary>
		private void ListEColumnIndex()
		{
			foreach (int value in (EColumnIndex[])Enum.GetValues(typeof(EColumnIndex)))
			{
				Console.WriteLine(@"{0,3}  {1}", value, ((EColumnIndex)value).ToString());
			}
		}

		/// <summary>
		/// Appends a summary to the skipped-positions log: the calculation count and position
		/// range, the number of deviations and a pointer to the deviation log, then how many
		/// positions the workbook excluded and the sorted excluded numbers, one per line.
		/// </summary>
		private void ListSkippedPositions()
		{
            using (TextWriter writer = File.AppendText(LOG_PATH_SkippedPositions))
            {
                // The placeholders are out of order: {3} is calculationCount, followed by
                // startBspNr, endBspNr and errorCount.
                writer.WriteLine(string.Format(@"{3} Berechnungen von Position {0} bis Position {1}. Dabei sind {2} Abweichungen aufgetreten.", startBspNr, endBspNr, errorCount, calculationCount));
                if (File.Exists(LOG_PATH))
                {
                    writer.WriteLine(string.Format(@"Die Abweichungen sind in der Datei ""{0}"" protokolliert.", new FileInfo(LOG_PATH).Name));
                }
                writer.WriteLine();
                // Counts the raw list, so a number reported twice, e.g. [4, 4], is counted twice
                // but listed once below.
                writer.WriteLine(string.Format(@"Es wurden {0} Positionen übersprungen, weil die Spalte ""Bewehrung"" den Eintrag ""#WERT!"" enthält.", NoCalculationNumbersFormExcel.Count));

                var calculationExceptionIDs = GetCalculationExceptionIDs();


                if (calculationExceptionIDs.Count > 0)
                {
                    writer.WriteLine();
                    writer.WriteLine(@"Folgende Positionen wurden übersprungen:");
                    calculationExceptionIDs.ForEach(n => writer.WriteLine(n.ToString()));
                }
            }
        }

        #endregion
    }
}
