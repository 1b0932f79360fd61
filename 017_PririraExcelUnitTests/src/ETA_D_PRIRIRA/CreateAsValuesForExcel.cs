/*
 * Turns rows of an Excel workbook into calculation positions, runs the punching calculation for
 * each one and collects the provided As values as tab-separated text. ExcelDataRootGenerator reads
 * the first worksheet between two 1-based row numbers and maps each row's cells onto a new
 * HDBPosition. ClassInit fills the element service from the workbook, saves it as an .hdb file
 * next to it, and loads both the converted and the Excel-side positions into dictionaries that
 * share their keys. The test method walks those keys in order and calls Compare for each pair.
 * Compare appends one line per position to a shared StringBuilder, and the text goes to the
 * clipboard and a desktop file.
 */
using ExcelDataReader;
using Pririra.Calculation.Contracts;
using Pririra.Calculation.ETA;
using Pririra.Contracts;
using SellaVia.Common;
using SellaVia.Data;
using SellaVia.Measurement;
using ProFi.Contracts;
using ProFi.Project;
using System;
using System.Collections.Generic;
using System.Data;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Text;
using System.Windows.Forms;

namespace Pririra.ExcelUnitTests.ETA_D_PRIRIRA
{
	using Microsoft.VisualStudio.TestTools.UnitTesting;

	[TestClass]
	[Ignore]
	public class CreateAsValuesForExcel : ExcelTest
	{
		/// <summary>
		/// Position numbers read from GetCalculationExceptionIDs; for these, Compare runs no
		/// calculation and writes a row of nine zeros.
		/// </summary>
		private List<int> noCalculations;

		/// <summary>
		/// Holds one output line per processed position; it is created fresh in the test method
		/// before Compare appends to it.
		/// </summary>
		private StringBuilder asValues;

		public CreateAsValuesForExcel()
		{
		}

        #region Additional test attributes

        // Verwenden Sie ClassInitialize, um vor Ausführung des ersten Tests in der Klasse Code auszuführen.
        [ClassInitialize]
        public static void ClassInit(TestContext testContext)
        {
            ProgramProperties.UseOldBoundProofData = false;

            // The field is static, so the target passed to SetValue is ignored and only the value
            // "HDB" is written into the private product name field.
            typeof(System.Windows.Forms.Application).GetField("productName", System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Static | System.Reflection.BindingFlags.Public).SetValue(System.Windows.Forms.Application.ProductName, "HDB");
            typeof(System.Windows.Forms.Application).GetField("productVersion", System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Static | System.Reflection.BindingFlags.Public);

            if(testContext != null) {
                string root = UnitTestProperties.Directory;

                // Both dictionaries are rebuilt here, so a later run starts with empty maps before
                // the loaders fill them.
                m_hdbPositionDictionary = new Dictionary<string, IBasePosition>();
                m_excPositionDictionary = new Dictionary<string, ExcelPosition>();
                StructurePosition.PositionTag = "HDB_CALCULATION";

                //HDB convertieren
                var inputPath = Path.Combine(UnitTestProperties.Directory, "ExcelTests", XlsFileName);
                // If the workbook is missing, the method returns with both dictionaries empty; the
                // test method's Last() call then throws on the empty map.
                if(!File.Exists(Path.Combine(root, inputPath))) {
                    return;
                }

                // The root is cleared first so the saved .hdb holds only the rows converted from
                // this workbook.
                ApplicationServices.getSingletonService<IDataElementService>().Root.Clear();

                // Swaps the extension by cutting at the last dot, e.g. "ExcelTests/a.xlsx" becomes
                // "ExcelTests/a.hdb".
                string path = inputPath.Substring(0, inputPath.LastIndexOf('.')) + ".hdb";

                ExcelDataRootGenerator.SaveAsHDB(ApplicationServices.getSingletonService<IDataElementService>(), inputPath);
                ApplicationServices.getSingletonService<IDataElementService>().Root.Save(System.IO.Path.Combine(UnitTestProperties.Directory, path));

                // The two loaders fill the dictionaries with the same keys, so the test can pair
                // each converted position with its Excel row.
                loadHDBPositions(string.Empty);
                loadExcPositions(inputPath);
            }
        }

        // Verwenden Sie ClassCleanup, um nach Ausführung aller Tests in einer Klasse Code auszuführen.
        [ClassCleanup]
        public static void ClassInit()
        {
            ProgramProperties.UseOldBoundProofData = false;
            ApplicationServices.Destroy();
        }
        #endregion
        #region über TestInitialize() ausführen, bevor jeder Test ausgeführt wird

		[TestInitialize]
		public void MyTestInitialize()
		{
            // The services are fetched again for every test, because ClassCleanup destroys
            // ApplicationServices.
            ViewController = ApplicationServices.GetInstance().GetService<ProFi.Contracts.IViewController>();
            CalculationService = ApplicationServices.GetInstance().GetService<ICalculationService>();
            Request = (IRequestService)ApplicationServices.GetInstance().GetService(typeof(IRequestService));
            {
                IController controller = ViewController;
                controller.Refresh();
            }
            {
                IPlusService service = (IPlusService)ApplicationServices.GetInstance().GetService(typeof(IPlusService));
                service.WillUnlock(Password.GetPassword());

                service.Enabled = true;

                // The private field is looked up by reflection; the null check lets setup continue
                // when the service type has no such field.
                FieldInfo fieldErrorAsWarning = service.GetType().GetField("isErrorAsWarning", System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance);
                if(fieldErrorAsWarning != null)
                    fieldErrorAsWarning.SetValue(service, true);
            }
            OptionsService = ApplicationServices.GetInstance().GetService<IOptionsService>();
        }

        #endregion
        [TestMethod]
        [TestCategory("FDB II (As-Werte)")]
        [Ignore]
        public void Compare_ETA_D_PRIRIRA()
        {
            // The handler is attached, and the answer tables are filled, before any calculation
            // starts in Compare.
            Request.Requesting += new IRequesting.RequestingEventHandler(calculation_Requesting);

            YesNoAnswers.Clear();
            YesNoAnswers.Add("RohGreaterEqualMinRoh", YesNoRequest.Yes);
            YesNoAnswers.Add("VEdGreaterVRdmaxIncreaseRoh", YesNoRequest.Yes);
            YesNoAnswers.Add("ContinuousPerimeterIsNotPossible", YesNoRequest.Yes);
            YesNoAnswers.Add("ContinuousPerimeterIsPossible", YesNoRequest.Yes);
            YesNoAnswers.Add("BondProofLatticeGriderDistanceToSmallSwitchToFDBII", YesNoRequest.Yes);
            OptionAnswer = "Cancel";

            List<AssertFailedException> exceptionList = new List<AssertFailedException>();
            startBspNr = 1;
            // The upper bound is the position number of the last entry in the dictionary's
            // enumeration order, so with startBspNr at 1 every entry up to it passes the range
            // check.
            endBspNr = m_excPositionDictionary.Last().Value.PositionNumber;
            noCalculations = GetCalculationExceptionIDs();
            asValues = new StringBuilder();

            var keyList = new List<string>(m_excPositionDictionary.Keys);
            // Each pass takes the first remaining key; the finally block removes it from both
            // dictionaries and the list, so the loop ends even after a continue or a caught
            // assert.
            while(keyList.Count > 0) {
                string key = keyList[0];
                try {
                    ExcelPosition excelPosition = m_excPositionDictionary[keyList[0]];

                    // A key missing from the converted positions throws KeyNotFoundException,
                    // which is not caught and ends the test after the finally block has run.
                    IBasePosition position = m_hdbPositionDictionary[key];

                    int nr = excelPosition.PositionNumber;
                    if(nr < startBspNr || nr > endBspNr) {
                        continue;
                    }

                    Compare(nr, position, excelPosition);
                }
                catch(AssertFailedException assertFailedException) {
                    // A failed assert is recorded only when both AsC and u0 differ from -1 by more
                    // than 0.0001; a -1 in either column drops it silently.
                    if(Math.Abs(m_excPositionDictionary[keyList[0]].AsC + 1) > 0.0001 & Math.Abs(m_excPositionDictionary[keyList[0]].u0 + 1) > 0.0001) {
                        exceptionList.Add(assertFailedException);
                        Console.WriteLine("Assert failed on {0}:\\t{1}", key, assertFailedException.Message);
                    }
                } finally {
                    if(m_hdbPositionDictionary.ContainsKey(key))
                        m_hdbPositionDictionary.Remove(key);
                    if(m_excPositionDictionary.ContainsKey(key))
                        m_excPositionDictionary.Remove(key);
                    keyList.RemoveAt(0);
                }
            }

            /// Werte auf Zwischenablage
            Clipboard.SetText(asValues.ToString());

            // The same text that went to the clipboard is written to a fixed file on the desktop,
            // replacing any earlier copy.
            string destinationFile = System.IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Desktop), @"As-Werte ETA-D (statisch).txt");
            if(File.Exists(destinationFile))
                File.Delete(destinationFile);
            using(StreamWriter writer = new StreamWriter(destinationFile)) {
                writer.Write(asValues.ToString());
            }
        }

        /// <summary>
        /// Appends exactly one line to asValues for the given position, either the calculated
        /// AsProv values padded to nine columns or nine zeros.
        /// </summary>
        private void Compare(int nr, IBasePosition position, ExcelPosition excelPosition)
        {
            CalculationEU shaft = null;
            // Positions listed in noCalculations keep shaft null and fall through to the zero row.
            if(!noCalculations.Contains(nr)) {
                // The model must be set on the view controller before Start, since the strategy
                // read afterwards belongs to that calculation.
                ViewController.Model = (IModel)position;
                CalculationService.Start();
                // The strategy is either a CalculationEU itself or a multiple calculation whose
                // StaticCalculation holds it; the direct cast in the fallback throws if it is
                // neither.
                shaft = CalculationService.PririraCalculationStrategy as Pririra.Calculation.ETA.CalculationEU;
                if(shaft == null)
                    shaft = ((IDesignCodeMultipleCalculation)CalculationService.PririraCalculationStrategy).StaticCalculation as Pririra.Calculation.ETA.CalculationEU;
            }

            LatticeGirderArrangement arrangement = shaft != null && shaft.Arrangement != null ? shaft.Arrangement as Pririra.Calculation.ETA.LatticeGirderArrangement : null;

            // All links down to a non-empty AsProv list must exist; otherwise the zero row below
            // is written instead.
            if(shaft != null && arrangement != null && arrangement.BondProof != null && arrangement.BondProof.AsProv != null && arrangement.BondProof.AsProv.Count > 0) {
                string asValueZeileV2 = string.Empty;
                int nonzerocount = 0;
                for(int i = 0; i < arrangement.BondProof.AsProv.Count; i++) {
                    // When BoundProofList has fewer entries than AsProv.Count - 1, the
                    // second-to-last value is skipped; e.g. with five AsProv values and three
                    // bound proofs, index 3 is left out and four values are written.
                    if(i == arrangement.BondProof.AsProv.Count - 2 && shaft.BoundProofList.Count < arrangement.BondProof.AsProv.Count - 1)
                        continue;
                    asValueZeileV2 += arrangement.BondProof.AsProv[i];
                    if(i < 9)
                        asValueZeileV2 += "\t";
                    // Counts the values written, not only those that are nonzero, so the padding
                    // loop starts right after the last written column.
                    nonzerocount++;
                }
                // Pads the line to nine columns; with four values written, zeros fill indexes 4 to
                // 8. With nine or more values no padding is added.
                for(int i = nonzerocount; i < 9; i++) {
                    asValueZeileV2 += "0";
                    if(i < 9)
                        asValueZeileV2 += "\t";
                }
                asValues.AppendLine(asValueZeileV2);
                return;
            }
            // Fallback line of nine tab-terminated zeros, used when no calculation ran or no bond
            // proof values exist.
            string asValueZeileV =  string.Empty;
            for(int i = 0; i < 9; i++) {
                asValueZeileV += "0";
                if(i < 9)
                    asValueZeileV += "\t";
            }
            asValues.AppendLine(asValueZeileV);
        }
    }
    /// <summary>
    /// Converts one worksheet into HDBPosition objects, one per row in the configured row range,
    /// and adds them to an element service.
    /// </summary>
    public class ExcelDataRootGenerator
    {
        public ExcelDataRootGenerator() { }

        /// <summary>
        /// Copied unchanged into every converted position's Common.DesignCode.
        /// </summary>
        public string DesignCode { get; set; }
        /// <summary>
        /// Row numbers are 1-based as in the sheet and the range is inclusive at both ends.
        /// </summary>
        public int FirstDataRowNumber { get; set; }
        public int LastDataRowNumber { get; set; }
        public int DataRowsCount {
            get {
                // Inclusive count, e.g. rows 5 to 20 give 16.
                return LastDataRowNumber - FirstDataRowNumber + 1;
            }
        }
        /// <summary>
        /// Does nothing when the file does not exist. The reader is created for the OpenXml format,
        /// so the file must be an .xlsx workbook.
        /// </summary>
        internal void SaveAsHDB(IDataElementService elementService, string xlsPath)
        {
            if(File.Exists(xlsPath)) {
                FileStream stream = File.Open(xlsPath, FileMode.Open, FileAccess.Read);

                IExcelDataReader excelReader = ExcelReaderFactory.CreateOpenXmlReader(stream);

                // 3. DataSet - The result of each spreadsheet will be created in the result.Tables
                var result = ExcelDataReaderExtensions.AsDataSet(excelReader);
                // The DataSet already holds all cell values, so the reader can be closed before
                // the rows are converted.
                excelReader.Close();

                DataTable table = result.Tables[0];

                // Converts the 1-based row numbers to 0-based indexes; FirstDataRowNumber 5 reads
                // table.Rows[4].
                for(int i = FirstDataRowNumber - 1; i <= LastDataRowNumber - 1; i++) {
                    DataRow row = table.Rows[i];

                    elementService.Add(Convert(i, row, DesignCode));
                }
            }
        }

        public HDBPosition Convert(int excelRowId, DataRow row, string designCode)
        {
            HDBPosition position = new HDBPosition();
            position.Name = (string)row[(int)EColumnIndex.Name];
            position.Common.DesignCode = designCode;
            // The unit case is read from column 2 by number and later selects how the column sides
            // a and b are filled.
            position.Common.UnitCase = System.Convert.ToInt32(((object)row[2]));

            position.Geometry.Slab.SlabType = ProFi.Contracts.EnumDictionary.SlabTyp.Slab;
            position.Common.Product = EProduct.Pririra;
            position.Pririra.DirectionOfFDB = ELatticeGirderDirection.Horizontal;
            // Only the exact text "Stiel" gives Tension; any other value, including an empty cell,
            // gives Compression.
            position.Pririra.DirectionOfLoad = row[(int)EColumnIndex.Lasteinleitung] as string == "Stiel"? EDirectionOfLoad.Tension : EDirectionOfLoad.Compression;
            position.Pririra.DistanceBesideColumn.set_Value(Linear.mm, 39);
            position.Pririra.DistanceToFaceOfColumn.set_Value(Linear.mm, 0);
            position.Pririra.MaxLatticeGirderLength.set_Value(Linear.mm, 800);
            position.Pririra.JointParallelToFDB = false;
            position.Pririra.JointPerpendicularToFDB = false;
            position.Pririra.UpperLoopOfDiagonals.set_Value(Linear.mm, 50);
            position.Pririra.VerificationOfShear = false;
            position.Pririra.ParallelAligned = row[(int)EColumnIndex.ausgerichtet] as string == "ja";
            // An unknown or empty arrangement text falls to the default and gives Standard, the
            // same as "parallel".
            switch(row[(int)EColumnIndex.Anordnung] as string) {
                case "parallel2":
                position.Pririra.ArrangementStrategy = EArrangementStrategy.Simple075d;
                break;
                case "orthogonal":
                position.Pririra.ArrangementStrategy = EArrangementStrategy.Crosswise;
                break;
                case "parallel":
                default:
                position.Pririra.ArrangementStrategy = EArrangementStrategy.Standard;
                break;
            }

            // The slab kind column picks one of three branches; any other text keeps the plain
            // slab type set above.
            if(row[(int)EColumnIndex.Art] as string == "Einzelfundament") {
                position.Geometry.Slab.SlabType = ProFi.Contracts.EnumDictionary.SlabTyp.FootingCompact;
                position.Geometry.Slab.set_SingleFoundationLX(Linear.mm, toDouble(row, EColumnIndex.l_x));
                position.Geometry.Slab.set_SingleFoundationLY(Linear.mm, toDouble(row, EColumnIndex.l_y));
                // V_Ed in MN times 1000 gives kN, divided by the footing area in m²; e.g. 1.2 MN
                // on 2000 mm × 1500 mm gives 1200 / 3 = 400 kN/m². The sig_0 assignment further
                // down runs later and replaces this value.
                position.Loads.StaticLoad.set_Sigma0(Distributedload.kN_m2, toDouble(row, EColumnIndex.V_Ed) * 1000 / (position.Geometry.Slab.get_SingleFoundationLX(Linear.m) * position.Geometry.Slab.get_SingleFoundationLY(Linear.m)));
                position.Arrangement.Art = ProFi.Contracts.EnumDictionary.HDBArt.Foundation;
            }
            else if(row[(int)EColumnIndex.Art] as string == "Bodenplatte") {
                position.Geometry.Slab.SlabType = ProFi.Contracts.EnumDictionary.SlabTyp.Bottom;
                position.Loads.StaticLoad.set_Sigma0(Distributedload.kN_m2, toDouble(row, EColumnIndex.sig_0));
                position.Arrangement.Art = ProFi.Contracts.EnumDictionary.HDBArt.Foundation;
            }
            else if(row[(int)EColumnIndex.Art] as string == "Elementdecke") {
                position.Geometry.Slab.SlabType = ProFi.Contracts.EnumDictionary.SlabTyp.Composite;
                position.Pririra.VerificationOfShear = true;
                // Only "glatt" maps to smooth; every other text, including an empty cell, maps to
                // rough.
                position.Pririra.SurfaceRoughness = (row[(int)EColumnIndex.FugeArt].ToString() == "glatt")? ESurfaceRoughness.smooth:ESurfaceRoughness.rough;
                position.Pririra.BondProof.DeductibleLoad.set_Value(Distributedload.kN_m2, toDouble(row, EColumnIndex.g_d_Plus_q_d));

                string gt = row[(int)EColumnIndex.Type_MT].ToString();
                // Any type text containing "FDB" is normalized to "FDBII" before parsing.
                // Enum.Parse throws if the remaining text is not an enum member name.
                if(gt.Contains("FDB"))
                    gt = "FDBII";
                position.Pririra.BondProof.AssemblingLatticeGirderProperties.Type = (ELatticeGirderType)System.Enum.Parse(typeof(ELatticeGirderType), gt);
                position.Pririra.BondProof.AssemblingLatticeGirderProperties.Height.set_Value(Linear.cm, toDouble(row, EColumnIndex.h_MT));
                position.Pririra.BondProof.AssemblingLatticeGirderProperties.Diagonal.set_Value(Linear.mm, toDouble(row, EColumnIndex.MT_d_s));

                position.Pririra.BondProof.AssemblingGirderDistance.set_Value(Linear.mm, toDouble(row, EColumnIndex.MT_r));

                string gt1 = row[(int)EColumnIndex.Type_ZT].ToString();
                if(gt1.Contains("FDB"))
                    gt1 = "FDBII";
                position.Pririra.BondProof.AdditionalLatticeGirderProperties.Type = (ELatticeGirderType)System.Enum.Parse(typeof(ELatticeGirderType), gt1);
                position.Pririra.BondProof.AdditionalLatticeGirderProperties.Height.set_Value(Linear.cm, toDouble(row, EColumnIndex.h_ZT));
                position.Pririra.BondProof.AdditionalLatticeGirderProperties.Diagonal.set_Value(Linear.mm, toDouble(row, EColumnIndex.ZT_d_s));
            }

            // Spaces are removed from the concrete name, e.g. "C 30/37" becomes "C30/37".
            position.Geometry.Slab.Concrete = System.Convert.ToString(row[(int)EColumnIndex.Beton]).Replace(" ", "");
            position.Geometry.Slab.ReinforcementInputOptionIndex = EInputOptionsReinforcement.Ratio;

            // The ratios are set only when the slab's rho provider is a rhoSimple; otherwise they
            // keep their defaults.
            rhoSimple rho = position.Geometry.Slab.RhoProvider as rhoSimple;
            if(rho != null) {
                double fcd = toDouble(row, EColumnIndex.f_cd);
                // Takes the smaller of rho_l in percent and a capped limit; with fcd 17 the limit
                // is round(0.5 × 17 / 434.48 × 100, 2) = 1.96, below the cap of 2, so rho_l 0.015
                // gives 1.5.
                rho.Rho = Math.Min(toDouble(row, EColumnIndex.rho_l) * 100, Math.Min(Math.Round(0.5 * fcd / (630 / 1.45) * 100, 2), 2));
                rho.RhoY = Math.Min(toDouble(row, EColumnIndex.rho_l) * 100, Math.Min(Math.Round(0.5 * fcd / (630 / 1.45) * 100, 2), 2));
            }

            position.Geometry.Slab.h.set_Value(Linear.mm, toDouble(row, EColumnIndex.h));
            position.Geometry.Slab.dm.set_Value(Linear.mm, toDouble(row, EColumnIndex.d_m));
            position.Geometry.Column.PenetrationDepth.set_Value(Linear.mm, toDouble(row, EColumnIndex.h_a));

            // workaround for rounded shafts
            switch(position.Common.UnitCase) {
                case 5:
                case 6:
                case 7:
                position.Geometry.Column.a.set_Value(Linear.mm, toDouble(row, EColumnIndex.a));
                position.Geometry.Column.b.set_Value(Linear.mm, toDouble(row, EColumnIndex.a));
                break;
                case 8:
                position.Geometry.Column.a.set_Value(Linear.mm, toDouble(row, EColumnIndex.b));
                position.Geometry.Column.b.set_Value(Linear.mm, toDouble(row, EColumnIndex.b));
                position.Geometry.Column.IsAutoInfluence = true;
                break;
                case 9:
                position.Geometry.Column.a.set_Value(Linear.mm, toDouble(row, EColumnIndex.b));
                position.Geometry.Column.b.set_Value(Linear.mm, toDouble(row, EColumnIndex.a));
                position.Geometry.Column.IsAutoInfluence = true;
                break;
                default:
                position.Geometry.Column.a.set_Value(Linear.mm, toDouble(row, EColumnIndex.a));
                position.Geometry.Column.b.set_Value(Linear.mm, toDouble(row, EColumnIndex.b));
                break;
            }
            position.Geometry.Column.c.set_Value(Linear.mm, toDouble(row, EColumnIndex.a_r));
            position.Geometry.Column.e.set_Value(Linear.mm, toDouble(row, EColumnIndex.b_r));
            position.Geometry.Slab.Co.set_Value(Linear.mm, toDouble(row, EColumnIndex.c_nom_o));
            position.Geometry.Slab.Cu.set_Value(Linear.mm, toDouble(row, EColumnIndex.c_nom_u));

            position.Loads.StaticLoad.VEd.set_Value(Pointload.MN, toDouble(row, EColumnIndex.V_Ed));
            // Runs after the slab kind branches, so this sig_0 value is the one the position
            // keeps.
            position.Loads.StaticLoad.set_Sigma0(Distributedload.kN_m2, toDouble(row, EColumnIndex.sig_0));
            position.Loads.StaticLoad.set_Mx(PointMoment.MNm, toDouble(row, EColumnIndex.M_Ed_x));
            position.Loads.StaticLoad.set_M_Y(PointMoment.MNm, toDouble(row, EColumnIndex.M_Ed_y));

            // A beta of 1.15 gives 15 percent, written to both the static and the dynamic load
            // increase.
            position.Loads.StaticLoad.LoadIncreasePercent = (toDouble(row, EColumnIndex.beta) - 1.0) * 100;
            position.Loads.DynamicLoad.dynLoadIncreasePercent = (toDouble(row, EColumnIndex.beta) - 1.0) * 100;
            position.Loads.StaticLoad.IsSigma0Auto = true;

            IPerimeterOption polarOption = position.Loads.StaticLoad.CalcOptions.GetCalcOption<IPerimeterOption>();
            int innerOption = 0;
            // The inner perimeter option is 1 only when the beta factor text contains "PSV",
            // otherwise 0.
            if(row[(int)EColumnIndex.beta_Faktor].ToString().Contains("PSV"))
                innerOption = 1;
            polarOption.InnerOptions = innerOption;

            if(position.Geometry.Slab.SlabType == ProFi.Contracts.EnumDictionary.SlabTyp.FootingCompact) {
                // For compact footings sig_0 is computed automatically only when the cell holds
                // practically zero.
                position.Loads.StaticLoad.IsSigma0Auto = toDouble(row, EColumnIndex.sig_0) < 0.001;
            }

            ((ETAOption)position.Options.Current).IsSoilPressureIterative = row[(int)EColumnIndex.Iteration].ToString().Contains("iterativ");
            position.Loads.StaticLoad.IsLoadDin4149 = row[(int)EColumnIndex.Erdbeben].ToString().Contains("ja");

            position.Loads.StaticLoad.PunchingShearforceEarthquake.set_Value(Pointload.MN, toDouble(row, EColumnIndex.V_Ed_Erdbeben));
            position.Loads.StaticLoad[Distributedload.kN_m2] = toDouble(row, EColumnIndex.sig_0_Erdbeben);

            // The list is cleared so the position holds at most the one opening added below.
            position.Geometry.OpeningsList.Clear();
            var OpeningCOTX = toDouble(row, EColumnIndex.d_x);
            var OpeningCOTY = toDouble(row, EColumnIndex.d_y);
            // An opening is added only when d_x + d_y exceeds 1 cm; two empty cells give 0 and no
            // opening.
            if(OpeningCOTX + OpeningCOTY > 1) {
                Opening opening = new Opening();
                opening[Linear.cm] = toDouble(row, EColumnIndex.x_s);
                opening.set_ys(Linear.cm, toDouble(row, EColumnIndex.y_s));
                opening.set_dx(Linear.cm, OpeningCOTX);
                opening.set_dy(Linear.cm, OpeningCOTY);
                position.Geometry.OpeningsList.Add(opening);
            }

            // The Method cell is truncated to an integer: 0 or less means no fatigue design, 1
            // gives the one-direction case, and any larger value the two-direction case.
            if((int)toDouble(row, EColumnIndex.Method) > 0) {
                position.Pririra.IsFatigueDesign = true;
                position.Pririra.FatigueDesign.DesignCase = (int)toDouble(row, EColumnIndex.Method) == 1? EFatigueLoadingCase.Case1_1Directions: EFatigueLoadingCase.Case2_2Directions;
                position.Pririra.FatigueDesign.NumberOfLoadCycles = (int)toDouble(row, EColumnIndex.Lastwechselzahl);
                // [MN]
                position.Pririra.FatigueDesign.Min.set_Value(Pointload.MN, toDouble(row, EColumnIndex.min_Ved));
                // [MN]
                position.Pririra.FatigueDesign.Max.set_Value(Pointload.MN, toDouble(row, EColumnIndex.max_Ved));
            } else
                position.Pririra.IsFatigueDesign = false;
            return position;
        }

        /// <summary>
        /// Lets callers pass the column enum, whose value is used as the column index.
        /// </summary>
        private double toDouble(DataRow row, EColumnIndex index)
        {
            return toDouble(row, (int)index);
        }

        /// <summary>
        /// Returns the cell as a double, or 0 when the cell is DBNull, cannot be parsed, or the
        /// index throws. Both ToString and TryParse use the current culture, so numeric cells
        /// round-trip, while text cells must use that culture's decimal separator.
        /// </summary>
        private double toDouble(DataRow row, int index)
        {
            try {
                double value;
                if(row[index].GetType() != typeof(DBNull) && double.TryParse(row[index].ToString(), System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.CurrentCulture.NumberFormat, out value))
                    return value;
            } catch(Exception) {
            }
            return 0;
        }
    }
}
