/*
 * Turns each spreadsheet row into a calculation position, runs the EU fatigue calculation on it
 * and collects the provided reinforcement areas of the fatigue lattice-girder arrangement as
 * tab-separated lines. Class setup converts the workbook into positions with
 * ExcelDataRootGenerator, saves them as an .hdb file and fills two static dictionaries, one of HDB
 * positions and one of Excel positions, that share the same keys. Per-test setup fetches the
 * services that Compare uses. The test walks the keys, calls Compare for each one and removes the
 * entry afterwards. At the end it copies the collected lines to the clipboard and writes them to a
 * text file on the desktop.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using Pririra.Calculation.Contracts;
using Pririra.Contracts;
using SellaVia.Data;
using SellaVia.Math;
using SellaVia.Measurement;
using Microsoft.VisualStudio.TestTools.UnitTesting;
using ProFi.Contracts;
using ProFi.Project;
using System.IO;
using System.Windows.Forms;
using ExcelDataReader;
using System.Data;
using System.Text;
using System.Reflection;
using Pririra.Calculation.ETA;

namespace Pririra.ExcelUnitTests.ETA_EU_Fatigue
{
    /// <summary>
    /// Beschreibungszusammenfassung für CreateAsValuesFor
    /// </summary>
    [TestClass]
	[Ignore]
	public class CreateAsValuesForExcel : ExcelTest
	{
		/// <summary>
		/// Position numbers whose calculation is skipped; filled at test start and read by Compare.
		/// </summary>
		List<int> noCalculations;
		/// <summary>
		/// Holds one line of nine tab-separated values per compared position and is exported once
		/// the loop ends.
		/// </summary>
		StringBuilder asValues;

		public CreateAsValuesForExcel()
        {
        }

        [ClassInitialize]
        public static void ClassInit(TestContext testContext)
        {

            // Set before any position is generated, so it holds for everything built below;
            // cleanup sets the same value again.
            ProFi.Contracts.ProgramProperties.UseOldBoundProofData = false;

			// Application.ProductName has no setter, so its static backing field is written
			// through reflection; if the field is not found, GetField returns null and SetValue
			// throws.
			var fieldInfo = typeof(Application).GetField("productName", BindingFlags.Static | BindingFlags.Public | BindingFlags.NonPublic);
			fieldInfo.SetValue(Application.ProductName, "HDB");

			var fieldInfo2 = typeof(Application).GetField("productVersion", BindingFlags.Static | BindingFlags.Public | BindingFlags.NonPublic);

			if (testContext != null)
			{
				string unittestDirectory = UnitTestProperties.Directory;
				// Both dictionaries are static and shared by all tests; they start empty here and
				// are filled by the two load calls below.
				m_hdbPositionDictionary = new Dictionary<string, IBasePosition>();
				m_excPositionDictionary = new Dictionary<string, ExcelPosition>();
				SellaVia.Data.StructurePosition.PositionTag = "HDB_CALCULATION";

				string xlsPath = Path.Combine(UnitTestProperties.Directory, "ExcelTests", XlsFileName);

				if (File.Exists(Path.Combine(unittestDirectory, xlsPath)))
				{
					// Speichert die Datensätze SOFORT, damit sie durch eine akutell offene Instanz der HDB nicht zerschossen werden!
					ApplicationServices.getSingletonService<IDataElementService>().Root.Clear();

					var hdbFile = xlsPath.Substring(0, xlsPath.LastIndexOf('.')) + ".hdb";
					// Adds one position per spreadsheet row to the root of the data element
					// service, which is then saved as the .hdb file beside the workbook.
					ExcelDataRootGenerator.SaveAsHDB(ApplicationServices.getSingletonService<IDataElementService>(), xlsPath);
					ApplicationServices.getSingletonService<IDataElementService>().Root.Save(Path.Combine(UnitTestProperties.Directory, hdbFile));

					// The test looks up each Excel key in the HDB dictionary, so both loaders must
					// produce matching keys.
					loadHDBPositions(string.Empty);
					loadExcPositions(xlsPath);
				}
			}
		}

		[ClassCleanup()]
		public static void ClassInit()
		{
            ProFi.Contracts.ProgramProperties.UseOldBoundProofData = false;

            // Destroys the application service instance once all tests of this class have run.
            ApplicationServices.Destroy();
		}

		[TestInitialize()]
		public void MyTestInitialize()
		{
			// Services are fetched again before every test and stored in the base-class properties
			// that Compare reads.
			ViewController = ApplicationServices.GetInstance().GetService<IViewController>();
			CalculationService = ApplicationServices.GetInstance().GetService<ICalculationService>();
			Request = (IRequestService)ApplicationServices.GetInstance().GetService(typeof(IRequestService));
			ViewController.Refresh();

			IPlusService plusService = (IPlusService)ApplicationServices.GetInstance().GetService(typeof(IPlusService));
			plusService.WillUnlock(Password.GetPassword());
			plusService.Enabled = true;

			// Wartezeit Lizenzprogramm für Eurocode-Programme wird als Warnung gesendet
			var fieldIsErrorAsWarning = plusService.GetType().GetField("isErrorAsWarning", BindingFlags.Instance | BindingFlags.NonPublic);
			// The field is looked up by name and may not exist, so it is only written when found.
			if (fieldIsErrorAsWarning != null)
			{
				fieldIsErrorAsWarning.SetValue(plusService, true);
			}
			OptionsService = ApplicationServices.GetInstance().GetService<IOptionsService>();
		}

		[TestMethod]
		[TestCategory("FDB II (As-Werte)")]
		[Ignore]
		public void Compare_ETA_EU_FatigueDesign()
		{
			// Subscribes the handler for requests raised during calculation; the answers below are
			// set before the first calculation starts.
			Request.Requesting += new IRequesting.RequestingEventHandler(calculation_Requesting);

			YesNoAnswers.Clear();
			YesNoAnswers.Add("RohGreaterEqualMinRoh", YesNoRequest.Yes);
			YesNoAnswers.Add("VEdGreaterVRdmaxIncreaseRoh", YesNoRequest.Yes);
			YesNoAnswers.Add("ContinuousPerimeterIsNotPossible", YesNoRequest.Yes);
			YesNoAnswers.Add("ContinuousPerimeterIsPossible", YesNoRequest.Yes);
			YesNoAnswers.Add("BondProofLatticeGriderDistanceToSmallSwitchToFDBII", YesNoRequest.Yes);

			OptionAnswer = "Cancel";

			var failures = new List<AssertFailedException>();

			startBspNr = 1;
			// The range runs from 1 to the number of the last Excel entry in enumeration order;
			// Last throws if no Excel positions were loaded.
			endBspNr = m_excPositionDictionary.Last().Value.PositionNumber;

			noCalculations = GetCalculationExceptionIDs();

			asValues = new StringBuilder();

			// Iterates over a copy of the keys so that entries can be removed from both
			// dictionaries inside the loop.
			var keyList = new List<string>(m_excPositionDictionary.Keys);

			// Always processes the head of the list, and finally removes it, so each key is
			// handled once; exceptions other than AssertFailedException still run finally and then
			// end the test.
			while (keyList.Count > 0)
			{
				string key = keyList[0];
				try
				{
					var excPos = m_excPositionDictionary[keyList[0]];

					var hdbPos = m_hdbPositionDictionary[key];

					int nr = excPos.PositionNumber;
					if (nr >= startBspNr && nr <= endBspNr)
					{
						Compare(nr, hdbPos, excPos);
					}
				}
				catch (AssertFailedException e)
				{
					// A failure is recorded only when neither AsC nor u0 lies within 0.0001 of -1;
					// `&` evaluates both operands.
					if (Math.Abs(m_excPositionDictionary[keyList[0]].AsC + 1) > 0.0001 &
						Math.Abs(m_excPositionDictionary[keyList[0]].u0 + 1) > 0.0001)
					{
						failures.Add(e);
						Console.WriteLine("Assert failed on {0}:\\t{1}", key, e.Message);
					}
				}
				finally
				{
					if (m_hdbPositionDictionary.ContainsKey(key))
					{
						m_hdbPositionDictionary.Remove(key);
					}

					if (m_excPositionDictionary.ContainsKey(key))
					{
						m_excPositionDictionary.Remove(key);
					}

					keyList.RemoveAt(0);
				}
			}

			// Clipboard.SetText throws on an empty string, which happens if no line was appended.
			Clipboard.SetText(asValues.ToString());

			var path = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Desktop), "As-Werte ETA-EU (Ermüdung).txt");
			if (File.Exists(path))
			{
				File.Delete(path);
			}

			using (StreamWriter writer = new StreamWriter(path))
			{
				writer.Write(asValues.ToString());
			}
		}

		/// <summary>
		/// Runs the calculation for one position unless it is excluded, then appends one line: the
		/// fatigue AsProv values padded with zeros to nine, or nine zeros when the static
		/// arrangement has no bond proof values.
		/// </summary>
		private void Compare(int nr, IBasePosition position, ExcelPosition excelPosition)
		{
			CalculationEU calcEUCalculation = null;
			CalculationEU calcEUFatigue = null;

			// For excluded positions both calculations stay null, so the zero line below is
			// written.
			if (!noCalculations.Contains(nr))
			{
                ViewController.Model = (SellaVia.Common.IModel)position;
                CalculationService.Start();

				//General case
				calcEUCalculation = CalculationService.PririraCalculationStrategy as CalculationEU;
				if (calcEUCalculation == null)
				{
					// Otherwise the strategy is cast to a multiple calculation and split into its
					// static and dynamic parts; either cast throws if the strategy is of another
					// type.
					calcEUCalculation = ((IDesignCodeMultipleCalculation)CalculationService.PririraCalculationStrategy).StaticCalculation  as CalculationEU;
					calcEUFatigue = ((MultipleCalculation)CalculationService.PririraCalculationStrategy).DynamicCalculation as CalculationEU;
				}
			}

			var latticeGirderArrangement = (calcEUCalculation != null && calcEUCalculation.Arrangement != null) ? calcEUCalculation.Arrangement as LatticeGirderArrangement : null;
			var latticeGirderArrangementFatigue = (calcEUFatigue != null && calcEUFatigue.Arrangement != null) ? calcEUFatigue.Arrangement as LatticeGirderArrangement : null;
			// The gate checks the static arrangement's AsProv, but the values written come from
			// the fatigue arrangement.
			if (calcEUCalculation != null && latticeGirderArrangement != null && latticeGirderArrangement.BondProof != null && latticeGirderArrangement.BondProof.AsProv != null && latticeGirderArrangement.BondProof.AsProv.Count > 0)
			{
				string line = String.Empty;
				int index = 0;

				var lattGirderList = new List<double>();
				if (latticeGirderArrangementFatigue?.BondProof?.AsProv != null)
					for (int i = 0, count = latticeGirderArrangementFatigue.BondProof.AsProv.Count(); i < count; i++)
						lattGirderList.Add(latticeGirderArrangementFatigue.BondProof.AsProv[i]);

				for (int i = 0; i < lattGirderList.Count; i++)
				{
					// With an intermediate part, the second-to-last value is dropped when the
					// fatigue proof list is shorter than the value count minus one. For example,
					// with 5 values and 3 proofs (3 < 4), index 3 is skipped and 4 values are
					// written.
					if (!(latticeGirderArrangementFatigue.BondProof.HasIntermediatePart && i == lattGirderList.Count - 2 && calcEUFatigue.BoundProofList.Count < lattGirderList.Count - 1))
						{
							line += lattGirderList[i];
							// Each written value is followed by a tab, including the last one.
							if (i < 9)
							{
								line += "\t";
							}
							index++;
						}
					}
			
				// Pads the line to nine columns. For example, after 4 values, indices 4 to 8 add
				// five zeros; with nine or more values nothing is added.
				for (int i = index; i < 9; i++)
				{
					line += "0";
					if (i < 9)
					{
						line += "\t";
					}
				}

				asValues.AppendLine(line);
				return;
			}

			// Fallback line of nine zeros, each followed by a tab.
			string emptyLine = string.Empty;
			for (int i = 0; i < 9; i++)
			{
				emptyLine += "0";
				if (i < 9)
				{
					emptyLine += "\t";
				}
			}
			asValues.AppendLine(emptyLine);
		}
	}

	/// <summary>
	/// Erstellt einen HDB-Daten-Wurzelknoten auf Basis der angegebenen Excel-Daten.
	/// </summary>
	public class ExcelDataRootGenerator
	{
		public ExcelDataRootGenerator()
		{
			//im Konstruktor können optionale Standard Einstellungen gesetzt werden
		}

		/// <summary>
		/// Copied into every generated position.
		/// </summary>
		public string DesignCode { get; set; }

		/// <summary>
		/// First and last row are 1-based and inclusive; for rows 5 to 12, DataRowsCount gives 12 -
		/// 5 + 1 = 8.
		/// </summary>
		public int FirstDataRowNumber { get; set; }

		public int LastDataRowNumber { get; set; }

		public int DataRowsCount
		{
			get { return LastDataRowNumber-FirstDataRowNumber+1; }
		}

		/// <summary>
		/// Speichert die HDB Struktur auf Basis der angegebenen Excel-Datei
		/// </summary>
		/// <param name="xlsPath"></param>
		internal void SaveAsHDB(IDataElementService elementService, string xlsPath)
		{
			if (File.Exists(xlsPath))
			{
				// Only OpenXML workbooks are read, and only the first sheet is used.
				IExcelDataReader excelReader = ExcelReaderFactory.CreateOpenXmlReader(File.Open(xlsPath, FileMode.Open, FileAccess.Read));
				DataSet result = excelReader.AsDataSet();
				excelReader.Close();

				DataTable table = result.Tables[0];

				// Converts the 1-based sheet row numbers to 0-based table indices; AsDataSet
				// without header configuration keeps sheet row 1 at index 0.
				int firstRow = FirstDataRowNumber - 1;
				int lastRow = LastDataRowNumber - 1;
				for (int i = firstRow; i <= lastRow; i++)
				{
					var newPosiion = Convert(i, table.Rows[i], DesignCode);

					// Positions are added in row order.
					elementService.Add(newPosiion);
				}
			}
		}

		/// <summary>
		/// Konvertiert eine Excelzeile in eine HDBPosition
		/// </summary>
		/// <param name="excelRowId">Zeilennummer aus dem Excel</param>
		/// <param name="row">Zeileninhalt</param>
		/// <param name="designCode"></param>
		/// <returns></returns>
		public HDBPosition Convert(int excelRowId, DataRow row, string designCode)
		{
			// Das "Herzstück" des ExcelTest 
			HDBPosition pos = new HDBPosition();
			// Column indices are 0-based; the cast throws if the name cell is not text.
			pos.Name = (string)row[1];
			pos.Common.DesignCode = designCode;
			// The unit case read here selects how the column sides a and b are filled further
			// down.
			pos.Common.UnitCase = System.Convert.ToInt32(row[2]); // 1 Rundstütze, 2 Rechteckstütze
			pos.Geometry.Slab.SlabType = ProFi.Contracts.EnumDictionary.SlabTyp.Slab;
			pos.Common.Product = EProduct.Pririra;
			pos.Pririra.DirectionOfFDB = ELatticeGirderDirection.Horizontal;

			// Only the exact text "Stiel" gives Tension; any other text gives Compression.
			pos.Pririra.DirectionOfLoad = row[10].ToString() == "Stiel" ? EDirectionOfLoad.Tension : EDirectionOfLoad.Compression;
			// These values are the same for every row.
			pos.Pririra.DistanceBesideColumn.set_Value(Linear.mm, 39);
			pos.Pririra.DistanceToFaceOfColumn.set_Value(Linear.mm, 0);
			pos.Pririra.MaxLatticeGirderLength.set_Value(Linear.mm, 800);
			pos.Pririra.JointParallelToFDB = false;
			pos.Pririra.JointPerpendicularToFDB = false;
			pos.Pririra.UpperLoopOfDiagonals.set_Value(Linear.mm, 50);
			pos.Pririra.VerificationOfShear = false;

			pos.Pririra.ParallelAligned = row[6].ToString() == "ja";
			// "parallel2" and "orthogonal" map to their own strategies; any other text, including
			// an empty cell, gives Standard.
			switch (row[5].ToString())
			{
				case "parallel2":
					pos.Pririra.ArrangementStrategy = EArrangementStrategy.Simple075d;
					break;
				case "orthogonal":
					pos.Pririra.ArrangementStrategy = EArrangementStrategy.Crosswise;
					break;
				default:
					pos.Pririra.ArrangementStrategy = EArrangementStrategy.Standard;
					break;
			}

			if (row[3].ToString() == "Einzelfundament")
			{
				pos.Geometry.Slab.SlabType = ProFi.Contracts.EnumDictionary.SlabTyp.FootingCompact;
				pos.Geometry.Slab.set_SingleFoundationLX(Linear.mm, toDouble(row, EColumnIndex.l_x));
				pos.Geometry.Slab.set_SingleFoundationLY(Linear.mm, toDouble(row, EColumnIndex.l_y));
				// Spreads V_Ed over the footing area; for example, V_Ed 1.2 with lx = ly = 2 m
				// gives 1.2 * 1000 / 4 = 300 kN/m². The Sigma0 set later from sig_0 replaces this
				// value.
				pos.Loads.StaticLoad.set_Sigma0(Distributedload.kN_m2, toDouble(row, EColumnIndex.V_Ed) * 1000 / (pos.Geometry.Slab.get_SingleFoundationLX(Linear.m) * pos.Geometry.Slab.get_SingleFoundationLY(Linear.m)));

				pos.Arrangement.Art = ProFi.Contracts.EnumDictionary.HDBArt.Foundation; // B3
			}
			else if (row[3].ToString() == "Bodenplatte")
			{
				pos.Geometry.Slab.SlabType = ProFi.Contracts.EnumDictionary.SlabTyp.Bottom;
				pos.Loads.StaticLoad.set_Sigma0(Distributedload.kN_m2, toDouble(row, EColumnIndex.sig_0));
				pos.Arrangement.Art = ProFi.Contracts.EnumDictionary.HDBArt.Foundation; // C3
			}
			else if (row[3].ToString() == "Elementdecke")
			{
				pos.Geometry.Slab.SlabType = ProFi.Contracts.EnumDictionary.SlabTyp.Composite;
				pos.Pririra.VerificationOfShear = true;
				// Raw column numbers are used here; Enum.Parse throws if the cell text is not an
				// ELatticeGirderType member name.
				pos.Pririra.SurfaceRoughness = (row[135].ToString() == "glatt") ? ESurfaceRoughness.smooth : ESurfaceRoughness.rough;
				pos.Pririra.BondProof.DeductibleLoad.set_Value(Distributedload.kN_m2, toDouble(row, EColumnIndex.g_d_Plus_q_d));
				pos.Pririra.BondProof.AssemblingLatticeGirderProperties.Type = (ELatticeGirderType)Enum.Parse(typeof(ELatticeGirderType), row[241].ToString());
				pos.Pririra.BondProof.AssemblingLatticeGirderProperties.Height.set_Value(Linear.cm, toDouble(row, EColumnIndex.h_MT));
				pos.Pririra.BondProof.AssemblingLatticeGirderProperties.Diagonal.set_Value(Linear.mm, toDouble(row, EColumnIndex.MT_d_s));
				pos.Pririra.BondProof.AssemblingGirderDistance.set_Value(Linear.mm, toDouble(row, EColumnIndex.MT_r));
				pos.Pririra.BondProof.AdditionalLatticeGirderProperties.Type = (ELatticeGirderType)Enum.Parse(typeof(ELatticeGirderType), row[244].ToString());
				pos.Pririra.BondProof.AdditionalLatticeGirderProperties.Height.set_Value(Linear.cm, toDouble(row, EColumnIndex.h_ZT));
				pos.Pririra.BondProof.AdditionalLatticeGirderProperties.Diagonal.set_Value(Linear.mm, toDouble(row, EColumnIndex.ZT_d_s));
			}


			// Strips spaces from the concrete grade, so "C 30/37" becomes "C30/37".
			pos.Geometry.Slab.Concrete = System.Convert.ToString(row[12]).Replace(" ", "");
			pos.Geometry.Slab.ReinforcementInputOptionIndex = EInputOptionsReinforcement.Ratio;

			var provider = pos.Geometry.Slab.RhoProvider as rhoSimple;
			if (provider != null)
			{
				double fcd = toDouble(row, EColumnIndex.f_cd);
				// Rho is in percent and capped by two values. For example, with rho_l 0.012 and
				// fcd 17, the second term is round(0.5 * 17 / 434.78… * 100, 2) = 1.96, so Rho =
				// min(1.2, min(1.96, 2)) = 1.2.
				provider.Rho = Math.Min(toDouble(row, EColumnIndex.rho_l) * 100, Math.Min(Math.Round(0.5 * fcd / 434.7826086956522 * 100, 2), 2));
				provider.RhoY = Math.Min(toDouble(row, EColumnIndex.rho_l) * 100, Math.Min(Math.Round(0.5 * fcd / 434.7826086956522 * 100, 2), 2));
			}

			pos.Geometry.Slab.h.set_Value(Linear.mm, toDouble(row, EColumnIndex.h));
			pos.Geometry.Slab.dm.set_Value(Linear.mm, toDouble(row, EColumnIndex.d_m));
			pos.Geometry.Column.PenetrationDepth.set_Value(Linear.mm, toDouble(row, EColumnIndex.h_a));
			// Unit cases 5 to 7 use side a for both dimensions, 8 uses side b for both, 9 swaps a
			// and b, and every other case takes a and b as given.
			switch (pos.Common.UnitCase)
			{
				default:
					pos.Geometry.Column.a.set_Value(Linear.mm, toDouble(row, EColumnIndex.a));
					pos.Geometry.Column.b.set_Value(Linear.mm, toDouble(row, EColumnIndex.b));
					break;
				case 5:
				case 6:
				case 7:
					pos.Geometry.Column.a.set_Value(Linear.mm, toDouble(row, EColumnIndex.a));
					pos.Geometry.Column.b.set_Value(Linear.mm, toDouble(row, EColumnIndex.a));
					break;
				case 8:
					pos.Geometry.Column.a.set_Value(Linear.mm, toDouble(row, EColumnIndex.b));
					pos.Geometry.Column.b.set_Value(Linear.mm, toDouble(row, EColumnIndex.b));
					pos.Geometry.Column.IsAutoInfluence = true;
					break;
				case 9:
					pos.Geometry.Column.a.set_Value(Linear.mm, toDouble(row, EColumnIndex.b));
					pos.Geometry.Column.b.set_Value(Linear.mm, toDouble(row, EColumnIndex.a));
					pos.Geometry.Column.IsAutoInfluence = true;
					break;
			}
			pos.Geometry.Column.c.set_Value(Linear.mm, toDouble(row, EColumnIndex.a_r));
			pos.Geometry.Column.e.set_Value(Linear.mm, toDouble(row, EColumnIndex.b_r));
			pos.Geometry.Slab.Co.set_Value(Linear.mm, toDouble(row, EColumnIndex.c_nom_o));
			pos.Geometry.Slab.Cu.set_Value(Linear.mm, toDouble(row, EColumnIndex.c_nom_u));

			pos.Loads.StaticLoad.VEd.set_Value(Pointload.MN, toDouble(row, EColumnIndex.V_Ed));
			// Replaces any Sigma0 set in the slab-type branches above.
			pos.Loads.StaticLoad.set_Sigma0(Distributedload.kN_m2, toDouble(row, EColumnIndex.sig_0));
			pos.Loads.StaticLoad.set_Mx(PointMoment.MNm, toDouble(row, EColumnIndex.M_Ed_x));
			pos.Loads.StaticLoad.set_M_Y(PointMoment.MNm, toDouble(row, EColumnIndex.M_Ed_y));


			var beta = toDouble(row, EColumnIndex.beta);
			// Beta becomes a percentage increase; for example, 1.15 gives 15 for both the static
			// and the dynamic load.
			pos.Loads.StaticLoad.LoadIncreasePercent = (beta - 1.0) * 100;
			pos.Loads.DynamicLoad.dynLoadIncreasePercent = (beta - 1.0) * 100;

			pos.Loads.StaticLoad.IsSigma0Auto = true;

			var newOption = pos.Loads.StaticLoad.CalcOptions.GetCalcOption<IPerimeterOption>();
			newOption.InnerOptions = 0; //innen: Plattenform
			// A "PSV" text in column 8 switches the perimeter option from 0 to 1.
			if (row[8].ToString().Contains("PSV")) //außen: Stützenvorsprung
			{
				newOption.InnerOptions = 1;
			}


			if (pos.Geometry.Slab.SlabType == ProFi.Contracts.EnumDictionary.SlabTyp.FootingCompact)
			{
				// For compact footings, Sigma0 is computed automatically only when sig_0 is below
				// 0.001; otherwise the entered value is kept.
				pos.Loads.StaticLoad.IsSigma0Auto = toDouble(row, EColumnIndex.sig_0) < 0.001;
			}
			((ETAOption)pos.Options.Current).IsSoilPressureIterative = row[7].ToString().Contains("iterativ"); //G3
			pos.Loads.StaticLoad.IsLoadDin4149 = row[9].ToString().Contains("ja"); //DIN4149/16F p bzw. p0 Automatisch aus Tragenlast ermitteln	Ja

			pos.Loads.StaticLoad.PunchingShearforceEarthquake.set_Value(Pointload.MN, toDouble(row, EColumnIndex.V_Ed_Erdbeben));
			pos.Loads.StaticLoad[Distributedload.kN_m2] = toDouble(row, EColumnIndex.sig_0_Erdbeben);

			pos.Geometry.OpeningsList.Clear();
			var dx = toDouble(row, EColumnIndex.d_x);
			var dy = toDouble(row, EColumnIndex.d_y);
			// An opening is created only when dx + dy exceeds 1 (in cm); two zero cells add no
			// opening.
			if (dx + dy > 1)
			{
				var openingItem = new Opening();
				openingItem[Linear.cm] = toDouble(row, EColumnIndex.x_s);
				openingItem.set_ys(Linear.cm, toDouble(row, EColumnIndex.y_s));
				openingItem.set_dx(Linear.cm, dx);
				openingItem.set_dy(Linear.cm, dy);
				pos.Geometry.OpeningsList.Add(openingItem);
			}

			var method = toDouble(row, EColumnIndex.Method);
			// The method value is truncated. For example, 1 gives Case1, 2.7 gives Case2, and 0.5
			// truncates to 0, which turns fatigue design off.
			if ((int)method > 0)
			{
				pos.Pririra.IsFatigueDesign = true;
				pos.Pririra.FatigueDesign.DesignCase = (int)method == 1 ? EFatigueLoadingCase.Case1_1Directions : EFatigueLoadingCase.Case2_2Directions;
				pos.Pririra.FatigueDesign.NumberOfLoadCycles = (int)toDouble(row, EColumnIndex.Lastwechselzahl);
				pos.Pririra.FatigueDesign.Min.set_Value(Pointload.MN, toDouble(row, EColumnIndex.min_Ved));
				pos.Pririra.FatigueDesign.Max.set_Value(Pointload.MN, toDouble(row, EColumnIndex.max_Ved));
			}
			else
			{
				pos.Pririra.IsFatigueDesign = false;
			}

			return pos;
		}

		private double toDouble(DataRow row, EColumnIndex index)
		{
			return toDouble(row, (int)index);
		}

		/// <summary>
		/// Returns 0.0 for DBNull, unparsable text or any exception. Numeric cells are formatted
		/// and parsed with the same current culture, so they round-trip; text cells depend on that
		/// culture's decimal separator.
		/// </summary>
		private double toDouble(DataRow row, int index)
		{
			double result;
			try
			{
				if (row[index].GetType() != typeof(DBNull) && double.TryParse(row[index].ToString(), System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.CurrentCulture.NumberFormat, out result))
				{
					return result;
				}
			}
			catch (Exception)
			{
			}
			return 0.0;
		}
	}
}
