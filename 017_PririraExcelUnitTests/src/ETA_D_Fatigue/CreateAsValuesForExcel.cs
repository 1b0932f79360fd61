/*
 * Builds a tab-separated table of provided reinforcement values from the dynamic (fatigue)
 * calculation, with one line for each position of an Excel workbook. Class setup turns the
 * workbook rows into HDB positions through ExcelDataRootGenerator and saves them as an .hdb file
 * next to the workbook. It then loads both the saved positions and the raw Excel rows into two
 * dictionaries that share the same string keys. The test walks those keys and runs the calculation
 * for each position in range, and Compare appends one line per position to a shared StringBuilder.
 * That text ends up on the clipboard and in a text file on the desktop.
 */
using ExcelDataReader;
using Pririra.Calculation.Contracts;
using Pririra.Calculation.ETA;
using SellaVia.Common;
using SellaVia.Data;
using SellaVia.Math;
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
using System.Text;
using System.Windows.Forms;

namespace Pririra.ExcelUnitTests.ETA_D_Fatigue
{
    /// <summary>
    /// Collects values for an Excel sheet rather than asserting results, and is marked Ignore so it
    /// runs only when started on purpose.
    /// </summary>
    [Ignore]
    [TestClass]
    public class CreateAsValuesForExcel : ExcelTest
    {
        /// <summary>
        /// Position numbers whose calculation is skipped; Compare still writes a zero line for
        /// them, so the output keeps one line per position.
        /// </summary>
        List<int> noCalculations;
        /// <summary>
        /// Accumulates one tab-separated line per compared position across the whole test run, in
        /// key order.
        /// </summary>
        StringBuilder asValues;

        public CreateAsValuesForExcel() : base() { }

        #region XlsUnitTest

        [ClassInitialize]
        public static void ClassInit(TestContext testContext)
        {
            // Reset before anything is loaded, so that conversion and calculation run with the
            // same bound-proof data setting that cleanup restores.
            ProFi.Contracts.ProgramProperties.UseOldBoundProofData = false;
            //sets the application product name to "HDB"
            typeof(System.Windows.Forms.Application)
            .GetField("productName", BindingFlags.Static | BindingFlags.Public | BindingFlags.NonPublic)
            .SetValue(System.Windows.Forms.Application.ProductName, "HDB");

            // Looks up the private version field by reflection in the same way as the product
            // name, but sets no value on it.
            typeof(System.Windows.Forms.Application)
            .GetField("productVersion", BindingFlags.Static | BindingFlags.Public | BindingFlags.NonPublic);

            // With no test context, the dictionaries stay unset and the test method would fail on
            // its first dictionary access.
            if (!(testContext is null))
            {
                string testDirectory = UnitTestProperties.Directory;
                // Fresh dictionaries per class run; the test removes entries as it goes, so stale
                // entries from an earlier run cannot leak in.
                m_hdbPositionDictionary = new Dictionary<string, IBasePosition>();
                m_excPositionDictionary = new Dictionary<string, ExcelPosition>();
                StructurePosition.PositionTag = "HDB_CALCULATION";
                string pathOfExcel = Path.Combine(UnitTestProperties.Directory, "ExcelTests", XlsFileName);
                if (File.Exists(Path.Combine(testDirectory, pathOfExcel)))
                {
                    // Clears the data root first, so the saved .hdb contains only the positions
                    // converted from this workbook.
                    ApplicationServices.getSingletonService<IDataElementService>().Root.Clear();

                    //save the Excel-file as an hdb-file
                    string nameOfHDBFile = pathOfExcel.Substring(0, pathOfExcel.LastIndexOf('.')) + ".hdb";

                    //save the Excel-file as a .hdb-file to load them into the HDBPositionDictionary
                    ExcelDataRootGenerator.SaveAsHDB(ApplicationServices.getSingletonService<IDataElementService>(), pathOfExcel);
                    // The .hdb name is the workbook path with its last extension replaced, e.g.
                    // "x.xlsx" becomes "x.hdb".
                    ApplicationServices.getSingletonService<IDataElementService>().Root.Save(Path.Combine(UnitTestProperties.Directory, nameOfHDBFile));

                    //load positions from the savedHDBFile (previously Excel) into the m_hdbPositionDictionary and the positions from the unchanged Excel-sheet into the m_excPositionDictionary

                    loadHDBPositions(string.Empty);
                    // Both loads must follow the save, since the HDB side reads what was just
                    // written.
                    loadExcPositions(pathOfExcel);
                }
            }
        }

        /// <summary>
        /// Runs once after all tests; it shares the name ClassInit with the setup method as an
        /// overload without parameters.
        /// </summary>
        [ClassCleanup]
        public static void ClassInit()
        {
            ProFi.Contracts.ProgramProperties.UseOldBoundProofData = false;
            //  Closes the Application.
            ApplicationServices.Destroy();

        }

        [TestInitialize]
        public void MyTestInitialize()
        {
            //  Rerfer to the services.
            ViewController = ApplicationServices.GetInstance().GetService<ProFi.Contracts.IViewController>();
            // These service references are used later by Compare to set the model and start the
            // calculation.
            CalculationService = ApplicationServices.GetInstance().GetService<ICalculationService>();
            Request = (IRequestService)ApplicationServices.GetInstance().GetService(typeof(IRequestService));

            ViewController.Refresh();

            //  Suppress the messagebox of PlusService (set isErrorAsWarning to true)
            var plus = (IPlusService)ApplicationServices.GetInstance().GetService(typeof(IPlusService));
            // Unlocks and enables the Plus service before each test so the calculation can use it.
            plus.WillUnlock(Password.GetPassword());
            plus.Enabled = true;

            // Reads the private flag by reflection; if the field is absent, the step is silently
            // skipped rather than failing.
            var field = plus.GetType().GetField("isErrorAsWarning", BindingFlags.NonPublic | BindingFlags.Instance);

            if (field != null) field.SetValue(plus, true);

            OptionsService = ApplicationServices.GetInstance().GetService<IOptionsService>();

        }

        [Ignore]
        [TestMethod]
        [TestCategory("FDB II (As-Werte)")]
        public void Compare_ETA_D_FatigueDesign()
        {
            // assign the handler on the requesting-event (globally)
            Request.Requesting += new IRequesting.RequestingEventHandler(calculation_Requesting);
            // create Dictonary<RequestParameterString, aswer> for logical/ Ja-Nein request
            YesNoAnswers.Clear();
            // Preset answers to the calculation's yes/no questions, so the run proceeds without
            // user interaction; each key may be added only once, hence the Clear before.
            YesNoAnswers.Add("RohGreaterEqualMinRoh", YesNoRequest.Yes);
            YesNoAnswers.Add("VEdGreaterVRdmaxIncreaseRoh", YesNoRequest.Yes);
            YesNoAnswers.Add("ContinuousPerimeterIsNotPossible", YesNoRequest.Yes);
            YesNoAnswers.Add("ContinuousPerimeterIsPossible", YesNoRequest.Yes);
            YesNoAnswers.Add("BondProofLatticeGriderDistanceToSmallSwitchToFDBII", YesNoRequest.Yes);
            // answers for option request

            OptionAnswer = "Cancel";
            List<AssertFailedException> comparingFailures = new List<AssertFailedException>();
            // startBspNr and endBspNr bound the position numbers that are calculated; positions
            // outside the range are removed from the dictionaries without producing a line.
            startBspNr = 1;//-> first position to test, inclusive the first position (position 2.1)

            // The end number is taken from the last entry the Excel dictionary enumerates.
            endBspNr = m_excPositionDictionary.Last().Value.PositionNumber;//-> last position to test, inclusive the last position
            List<int> AuflistungAuszulassen = GetCalculationExceptionIDs();
            noCalculations = AuflistungAuszulassen;
            asValues = new StringBuilder();
            IList<string> keys = new List<string>(m_excPositionDictionary.Keys);
            // Iterates over a snapshot of keys, so entries can be removed from both dictionaries
            // while looping; each pass removes exactly one key, which ends the loop.
            while (keys.Count != 0)
            {
                var key = keys[0];
                try
                {
                    ExcelPosition excelPosition = m_excPositionDictionary[keys[0]];
                    // Uses the same key for the HDB side; a key present only in the Excel
                    // dictionary throws a KeyNotFoundException, which is not caught here.
                    IBasePosition position = m_hdbPositionDictionary[key];

                    var positionNumber = excelPosition.PositionNumber;

                    if (positionNumber >= startBspNr && positionNumber <= endBspNr)
                    {
                        Compare(positionNumber, position, excelPosition);

                    }
                }
                catch (AssertFailedException e)
                {
                    // Records a failure only when neither AsC nor u0 equals -1 within 0.0001; e.g.
                    // AsC = -1 gives |0| and the failure is ignored.
                    if (Math.Abs(m_excPositionDictionary[keys[0]].AsC + 1) > 0.0001 && Math.Abs(m_excPositionDictionary[keys[0]].u0 + 1) > 0.0001)
                    {
                        comparingFailures.Add(e);
                        Console.WriteLine("Assert failed on {0}:\\t{1}", key, e.Message);
                    }
                }
                finally
                {
                    // Removing the positions after use, whether or not Compare succeeded, releases
                    // them and keeps the snapshot and dictionaries in step.
                    if (m_hdbPositionDictionary.ContainsKey(key))
                        m_hdbPositionDictionary.Remove(key);

                    if (m_excPositionDictionary.ContainsKey(key))
                        m_excPositionDictionary.Remove(key);

                    keys.RemoveAt(0);
                }
            }

            // Add ASW to clipboard
            Clipboard.SetText(asValues.ToString());

            // Write ASW to desktop
            string DocPath = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Desktop), "As-Werte ETA-D (Ermüdung).txt");

            // Any earlier file is deleted, so the output holds only this run's lines.
            if (File.Exists(DocPath))
                File.Delete(DocPath);

            using (StreamWriter outputFile = new StreamWriter(DocPath))
            {
                outputFile.Write(asValues.ToString());
            }
        }

        /// <summary>
        /// Compare the ModelManager with the corresponding Excel-Data
        /// </summary>
        /// <param name="position">The Position (Model)</param>
        /// <param name="excelPosition">The Excel-Position</param>
        void Compare(int nr, IBasePosition position, ExcelPosition excelPosition)
        {
            // Both stay null when the position is listed in noCalculations, which leads to the
            // nine-zero line below.
            CalculationEU calu = null;
            CalculationEU dynamicCalc = null;


            if (!noCalculations.Contains(nr))
            {
                ViewController.Model = (SellaVia.Common.IModel)position;

                CalculationService.Start();

                // A single calculation strategy yields a CalculationEU directly; otherwise the
                // strategy is treated as a multiple calculation with separate static and dynamic
                // parts.
                calu = CalculationService.PririraCalculationStrategy as CalculationEU;
                if (calu == null)
                {
                    calu = ((IDesignCodeMultipleCalculation)CalculationService.PririraCalculationStrategy).StaticCalculation as CalculationEU;
                    // This cast throws an InvalidCastException if the strategy implements the
                    // interface but is not this concrete type.
                    dynamicCalc = ((Pririra.Calculation.ETA.MultipleCalculation)CalculationService.PririraCalculationStrategy).DynamicCalculation as CalculationEU;
                }

            }

            // Arrangements are null when there is no calculation or its arrangement is not a
            // lattice girder arrangement.
            LatticeGirderArrangement arrange = calu != null && calu.Arrangement != null ? calu.Arrangement as LatticeGirderArrangement : null;
            LatticeGirderArrangement dynArrange = dynamicCalc != null && dynamicCalc.Arrangement != null ? dynamicCalc.Arrangement as LatticeGirderArrangement : null;

            //Fatigue tests
            if (calu != null && arrange != null && arrange.BondProof != null && arrange.BondProof.AsProv != null && arrange.BondProof.AsProv.Count > 0)
            {
                var asw = string.Empty;
                var countt = 0;
                var adjustedAsws = new List<double>();

                if (dynArrange?.BondProof?.AsProv != null)
                {
                    for (int i = dynArrange.BondProof.AsProv.Count(), j = 0; j < i; j++)
                    {
                        adjustedAsws.Add(dynArrange.BondProof.AsProv[j]);
                    }
                }

                for (int i = 0; i < adjustedAsws.Count; i++)
                {
                    // When an intermediate part exists and the dynamic bond proof list is shorter
                    // than the value count minus one, the second-to-last value is dropped; e.g.
                    // with 4 values and 2 list entries, index 2 is skipped.
                    if (dynArrange.BondProof.HasIntermediatePart && i == adjustedAsws.Count - 2 && dynamicCalc.BoundProofList.Count < adjustedAsws.Count - 1)
                        continue;
                    asw += adjustedAsws[i];
                    // The tab test uses the source index i, while countt counts only the values
                    // actually written.
                    if (i < 9)
                        asw += "\t";
                    countt++;
                }

                // Pads with zeros up to nine columns; e.g. 3 written values give 6 zeros, each
                // with its own tab.
                for (int i = countt; i < 9; i++)
                {
                    asw += "0";
                    if (i < 9)
                        asw += "\t";
                }

                asValues.AppendLine(asw);
            }
            else
            {
                // Same nine-column layout as above, so every position contributes a line of equal
                // width.
                var asw = string.Empty;
                for (int i = 0; i < 9; i++)
                {
                    asw += "0";
                    if (i < 9)
                        asw += "\t";
                }
                asValues.AppendLine(asw);
            }
        }

        #endregion
    }

    /// <summary>
    /// Reads a range of rows from the first sheet of an .xlsx workbook and converts each row into
    /// an HDBPosition with a fixed design code.
    /// </summary>
    public class ExcelDataRootGenerator
    {
        public ExcelDataRootGenerator()
        {
        }

        public string DesignCode { get; set; }
        /// <summary>
        /// FirstDataRowNumber and LastDataRowNumber are 1-based, inclusive sheet row numbers.
        /// </summary>
        public int FirstDataRowNumber { get; set; }
        public int LastDataRowNumber { get; set; }

        /// <summary>
        /// Inclusive count; e.g. rows 3 to 10 give 10 - 3 + 1 = 8.
        /// </summary>
        public int DataRowsCount { get { return LastDataRowNumber - FirstDataRowNumber + 1; } }

        /// <summary>
        /// safes all positions from the Excel-group into the DataElementService
        /// </summary>
        /// <param name="elementService"></param>
        /// <param name="xlsPath"></param>
        internal void SaveAsHDB(IDataElementService elementService, string xlsPath)
        {

            // A missing file leaves the element service unchanged, with no error.
            if (File.Exists(xlsPath))
            {
                IExcelDataReader excelReader;

                FileStream stream = File.Open(xlsPath, FileMode.Open, FileAccess.Read);
                //Reading from a OpenXml Excel file (2007 format; *.xlsx)
                excelReader = ExcelReaderFactory.CreateOpenXmlReader(stream);


                //DataSet - The result of each spreadsheet will be created in the result.Tables
                DataSet dataSet = excelReader.AsDataSet();
                // The reader is closed once the DataSet is built, since all later steps read only
                // the in-memory tables.
                excelReader.Close();

                var table = dataSet.Tables[0];

                // Converts the 1-based row numbers to 0-based indexes; e.g. row 3 becomes index 2.
                int firstRow = FirstDataRowNumber - 1;
                for (int i = firstRow, end = LastDataRowNumber - 1; i <= end; i++)
                {
                    DataRow row = table.Rows[i];

                    var HDBPosition = Convert(i, row, DesignCode);
                    // Positions are added in sheet order, one per row.
                    elementService.Add(HDBPosition);
                }
            }
        }

        /// <summary>
        /// Builds a position from one sheet row. Named columns are read as text, while numeric
        /// cells are read through EColumnIndex; blank or unparsable numeric cells become 0.
        /// </summary>
        public HDBPosition Convert(int excelRowId, System.Data.DataRow row, string designCode)
        {
            var position = new HDBPosition();

            position.Name = (string)row["Bez."];
            position.Common.DesignCode = designCode;
            // Casts the cell straight to double, so a cell that is not numeric throws here.
            position.Common.UnitCase = System.Convert.ToInt32((double)row["Fall"]);
            position.Geometry.Slab.SlabType = ProFi.Contracts.EnumDictionary.SlabTyp.Slab;
            position.Common.Product = EProduct.Pririra; // die Excel bezieht sich auf Pririra (FDB)
            position.Pririra.DirectionOfFDB = ELatticeGirderDirection.Horizontal;

            // Compares as text with as string, so an empty or non-text cell yields Compression.
            position.Pririra.DirectionOfLoad = row["Stiel"] as string == "Stiel" ? EDirectionOfLoad.Tension : EDirectionOfLoad.Compression;
            position.Pririra.DistanceBesideColumn.set_Value(Linear.mm, 39);
            position.Pririra.DistanceToFaceOfColumn.set_Value(Linear.mm, 0);
            position.Pririra.MaxLatticeGirderLength.set_Value(Linear.mm, 800);

            position.Pririra.JointParallelToFDB = false;
            position.Pririra.JointPerpendicularToFDB = false;
            position.Pririra.UpperLoopOfDiagonals.set_Value(Linear.mm, 50);
            position.Pririra.VerificationOfShear = false;



            position.Pririra.ParallelAligned = row["orth."] as string == "ja";
            // Any value other than the two listed, including an empty cell, gives Standard.
            switch (row["Ausrichtung"] as string)
            {
                case "parallel2":
                    position.Pririra.ArrangementStrategy = EArrangementStrategy.Simple075d;
                    break;
                case "orthogonal":
                    position.Pririra.ArrangementStrategy = EArrangementStrategy.Crosswise;
                    break;
                default:
                    position.Pririra.ArrangementStrategy = EArrangementStrategy.Standard;
                    break;
            }

            // Plattenart values matching none of the three branches keep the Slab type set above.
            if (row["Plattenart"] as string == "Einzelfundament")
            {
                position.Geometry.Slab.SlabType = ProFi.Contracts.EnumDictionary.SlabTyp.FootingCompact;
                position.Geometry.Slab.set_SingleFoundationLX(Linear.mm, toDouble(row, EColumnIndex.l_x));
                position.Geometry.Slab.set_SingleFoundationLY(Linear.mm, toDouble(row, EColumnIndex.l_y));
                // Converts V_Ed from MN to kN and divides by the footing area in m²; e.g. 1.5 MN
                // on 2000 x 2000 mm gives 1500 / 4 = 375 kN/m². The setter is called again with
                // sig_0 further down.
                position.Loads.StaticLoad.set_Sigma0(Distributedload.kN_m2, toDouble(row, EColumnIndex.V_Ed) * 1000 /
                    (position.Geometry.Slab.get_SingleFoundationLX(Linear.m) * position.Geometry.Slab.get_SingleFoundationLY(Linear.m)));
                position.Arrangement.Art = ProFi.Contracts.EnumDictionary.HDBArt.Foundation;
            }
            else if (row["Plattenart"] as string == "Bodenplatte")
            {
                position.Geometry.Slab.SlabType = ProFi.Contracts.EnumDictionary.SlabTyp.Bottom;
                position.Loads.StaticLoad.set_Sigma0(Distributedload.kN_m2, toDouble(row, EColumnIndex.sig_0));
                position.Arrangement.Art = ProFi.Contracts.EnumDictionary.HDBArt.Foundation;
            }
            else if (row["Plattenart"] as string == "Elementdecke")
            {
                position.Geometry.Slab.SlabType = ProFi.Contracts.EnumDictionary.SlabTyp.Composite;
                position.Pririra.VerificationOfShear = true;
                position.Pririra.SurfaceRoughness = row["QS"].ToString() == "glatt" ? Pririra.Contracts.ESurfaceRoughness.smooth : Pririra.Contracts.ESurfaceRoughness.rough;
                position.Pririra.BondProof.DeductibleLoad.set_Value(Distributedload.kN_m2, toDouble(row, EColumnIndex.g_d_Plus_q_d));
                var BauHfdb = row["Bau-Hfdb."].ToString();
                // Any type text containing "FDB" is normalized to "FDBII" before parsing;
                // Enum.Parse throws if the text is not a member name.
                if (BauHfdb.Contains("FDB")) BauHfdb = "FDBII";
                position.Pririra.BondProof.AssemblingLatticeGirderProperties.Type = (ELatticeGirderType)Enum.Parse(typeof(ELatticeGirderType), BauHfdb);
                position.Pririra.BondProof.AssemblingLatticeGirderProperties.Height.set_Value(Linear.cm, toDouble(row, EColumnIndex.h_MT));
                position.Pririra.BondProof.AssemblingLatticeGirderProperties.Diagonal.set_Value(Linear.mm, toDouble(row, EColumnIndex.MT_d_s));
                position.Pririra.BondProof.AssemblingGirderDistance.set_Value(Linear.mm, toDouble(row, EColumnIndex.MT_r));
                var ZOpt = row["Z-Opt"].ToString();
                if (ZOpt.Contains("FDB")) ZOpt = "FDBII";
                position.Pririra.BondProof.AdditionalLatticeGirderProperties.Type = (ELatticeGirderType)Enum.Parse(typeof(ELatticeGirderType), ZOpt);
                position.Pririra.BondProof.AdditionalLatticeGirderProperties.Height.set_Value(Linear.cm, toDouble(row, EColumnIndex.h_ZT));
                position.Pririra.BondProof.AdditionalLatticeGirderProperties.Diagonal.set_Value(Linear.mm, toDouble(row, EColumnIndex.ZT_d_s));
            }

            // no matter which design slab it is, FULLSLAB, BASE(Einzelfundament), FLOOR(Bodenplatte)
            position.Geometry.Slab.Concrete = System.Convert.ToString(row["Gemisch"]).Replace(" ", "");
            // Reinforcement is given as a ratio, so only the rho values below feed the provider,
            // and only when it is a rhoSimple.
            position.Geometry.Slab.ReinforcementInputOptionIndex = EInputOptionsReinforcement.Ratio;
            rhoSimple rhoOption = position.Geometry.Slab.RhoProvider as rhoSimple;
            if (rhoOption != null)
            {
                double fcd = toDouble(row, EColumnIndex.f_cd);
                // The ratio in percent is capped twice; e.g. fcd = 17 gives 0.5 * 17 / 434.78 *
                // 100 = 1.955, rounded to 1.96, and rho_l = 0.012 gives 1.2, so Rho = 1.2.
                rhoOption.Rho = Math.Min(toDouble(row, EColumnIndex.rho_l) * 100, Math.Min(Math.Round(0.5 * fcd / (500 / 1.15) * 100, 2), 2));
                rhoOption.RhoY = Math.Min(toDouble(row, EColumnIndex.rho_l) * 100, Math.Min(Math.Round(0.5 * fcd / (500 / 1.15) * 100, 2), 2));
            }
            position.Geometry.Slab.h.set_Value(Linear.mm, toDouble(row, EColumnIndex.h));
            position.Geometry.Slab.dm.set_Value(Linear.mm, toDouble(row, EColumnIndex.d_m));
            position.Geometry.Column.PenetrationDepth.set_Value(Linear.mm, toDouble(row, EColumnIndex.h_a));

            // Chooses column dimensions by case: 5 to 7 use a for both sides, 8 uses b for both, 9
            // swaps a and b, and both 8 and 9 enable automatic influence.
            switch (position.Common.UnitCase)
            {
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
            // Runs for every slab type, after the branches, with the sig_0 column.
            position.Loads.StaticLoad.set_Sigma0(Distributedload.kN_m2, toDouble(row, EColumnIndex.sig_0));
            position.Loads.StaticLoad.set_Mx(PointMoment.MNm, toDouble(row, EColumnIndex.M_Ed_x));
            position.Loads.StaticLoad.set_M_Y(PointMoment.MNm, toDouble(row, EColumnIndex.M_Ed_y));
            // Beta is a factor turned into a percent increase; e.g. 1.15 gives 15. Static and
            // dynamic loads get the same value.
            position.Loads.StaticLoad.LoadIncreasePercent = (toDouble(row, EColumnIndex.beta) - 1.00) * 100;
            position.Loads.DynamicLoad.dynLoadIncreasePercent = (toDouble(row, EColumnIndex.beta) - 1.00) * 100;
            position.Loads.StaticLoad.IsSigma0Auto = true;
            var opt = position.Loads.StaticLoad.CalcOptions.GetCalcOption<IPerimeterOption>();
            opt.InnerOptions = 0;
            // ToString of an empty cell gives an empty string, so blank cells leave the inner
            // option at 0.
            if (row["innen PSV bestimmen"].ToString().Contains("PSV")) opt.InnerOptions = 1;

            //Einzelfundament
            if (position.Geometry.Slab.SlabType == ProFi.Contracts.EnumDictionary.SlabTyp.FootingCompact)
            {
                // For footings, automatic Sigma0 stays on only when sig_0 is below 0.001, i.e.
                // effectively zero or blank.
                position.Loads.StaticLoad.IsSigma0Auto = toDouble(row, EColumnIndex.sig_0) < 0.001;
            }

            ((ETAOption)position.Options.Current).IsSoilPressureIterative = row["sig_0 bestimmen"].ToString().Contains("iterativ");
            position.Loads.StaticLoad.IsLoadDin4149 = row["DIN 4149"].ToString().Contains("ja");
            position.Loads.StaticLoad.PunchingShearforceEarthquake.set_Value(Pointload.MN, toDouble(row, EColumnIndex.V_Ed_Erdbeben));
            position.Loads.StaticLoad[Distributedload.kN_m2] = toDouble(row, EColumnIndex.sig_0_Erdbeben);
            position.Geometry.OpeningsList.Clear();
            var dx = toDouble(row, EColumnIndex.d_x);
            var dy = toDouble(row, EColumnIndex.d_y);
            // An opening is created only when dx + dy exceeds 1 cm; e.g. 0.5 and 0.6 give 1.1 and
            // one opening, while two blank cells give none.
            if (dx + dy > 1)
            {
                var opening = new Opening();
                opening[Linear.cm] = toDouble(row, EColumnIndex.x_s);
                opening.set_ys(Linear.cm, toDouble(row, EColumnIndex.y_s));
                opening.set_dx(Linear.cm, dx);
                opening.set_dy(Linear.cm, dy);
                position.Geometry.OpeningsList.Add(opening);
            }

            // The method value is truncated to int: 0 or blank disables fatigue design, 1 selects
            // the one-direction case, and any other positive value, e.g. 2, selects the
            // two-direction case.
            if ((int)toDouble(row, EColumnIndex.Method) > 0)
            {
                position.Pririra.IsFatigueDesign = true;
                position.Pririra.FatigueDesign.DesignCase = (int)toDouble(row, EColumnIndex.Method) == 1 ? EFatigueLoadingCase.Case1_1Directions : EFatigueLoadingCase.Case2_2Directions;
                position.Pririra.FatigueDesign.NumberOfLoadCycles = (int)toDouble(row, EColumnIndex.Lastwechselzahl);
                position.Pririra.FatigueDesign.Min.set_Value(Pointload.MN, toDouble(row, EColumnIndex.min_Ved));
                position.Pririra.FatigueDesign.Max.set_Value(Pointload.MN, toDouble(row, EColumnIndex.max_Ved));
            }
            else
            {
                position.Pririra.IsFatigueDesign = false;
            }

            return position;
        }

        private double toDouble(DataRow row, EColumnIndex index)
        {
            return toDouble(row, (int)index);
        }

        private double toDouble(DataRow row, int index)
        {
            try
            {
                // DBNull cells and text that does not parse in the current culture return 0; e.g.
                // "abc" gives 0.0.
                if ((row[index].GetType() != typeof(System.DBNull)) && double.TryParse(row[index].ToString(), System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.CurrentCulture.NumberFormat, out double result))
                {
                    return result;
                }
                else
                {
                    return 0.0;
                }
            }
            catch (Exception)
            {
                // Any exception while reading, such as an index outside the row, also yields 0
                // instead of stopping the conversion.
                return 0.0;
            }
        }
    }
}
