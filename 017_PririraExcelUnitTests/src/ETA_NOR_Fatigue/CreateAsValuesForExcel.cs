using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.Threading.Tasks;
using SellaVia.Common;
using ProFi.Contracts;
using Pririra.Contracts;
using System.Reflection;
using Microsoft.VisualStudio.TestTools.UnitTesting;
using Pririra.Calculation.Contracts;
using System.IO;
using SellaVia.Data;
using ProFi.Project;
using Pririra.Calculation.ETA;

using System.Data;
using ExcelDataReader;
using System.Globalization;
using System.Windows.Forms;
using SellaVia.Measurement;

namespace Pririra.ExcelUnitTests.ETA_NOR_Fatigue
{
    /// <summary>
    /// Both the class and its only test method carry Ignore, so the test runner skips them unless
    /// that attribute is removed.
    /// </summary>
    [TestClass, Ignore]
    public class CreateAsValuesForExcel : ExcelTest
    {
        /// <summary>
        /// Position numbers that Compare does not calculate; each of them yields a row of zeros. It
        /// is refilled at the start of every test run.
        /// </summary>
        List<int> noCalculations;
        /// <summary>
        /// Collects one tab-separated line per compared position, in the order the positions are
        /// processed; it is written out only after the loop ends.
        /// </summary>
        StringBuilder asValues;
        #region Test initialization

        public CreateAsValuesForExcel()
        {
            
        }

        /// <summary>
        /// Runs once before any test: it builds the .hdb file from the Excel sheet and loads both
        /// position dictionaries that the test later drains.
        /// </summary>
        [ClassInitialize]
        public static void ClassInit(TestContext testContext)
        {
            // deaktiviert alten BoundProof
            ProgramProperties.UseOldBoundProofData = false;
            // productName is a static field, so the instance argument passed to SetValue is
            // ignored and the field itself becomes "HDB".
            FieldInfo field = typeof(Application).GetField("productName", BindingFlags.NonPublic | BindingFlags.Static | BindingFlags.Public);
            field.SetValue(Application.ProductName, "HDB");
            field = typeof(Application).GetField("productVersion", BindingFlags.NonPublic | BindingFlags.Static | BindingFlags.Public);
            if (testContext != null)
            {
                string directory = UnitTestProperties.Directory; //get from UnitTestProperties!
                m_hdbPositionDictionary = new Dictionary<string, IBasePosition>();
                m_excPositionDictionary = new Dictionary<string, ExcelPosition>();
                StructurePosition.PositionTag = "HDB_CALCULATION";

                string xlsPath = Path.Combine(UnitTestProperties.Directory, "ExcelTests", XlsFileName);
                if (File.Exists(Path.Combine(directory, xlsPath)))
                {
                    // Clearing the root first makes the saved file hold only the positions added
                    // from the sheet.
                    ApplicationServices.getSingletonService<IDataElementService>().Root.Clear();
                    // Swaps the extension, e.g. "...\Tests.xlsx" becomes "...\Tests.hdb"; a path
                    // without any dot makes Substring throw because LastIndexOf returns -1.
                    string hdbPath = xlsPath.Substring(0, xlsPath.LastIndexOf('.')) + ".hdb";
                    ExcelDataRootGenerator.SaveAsHDB(ApplicationServices.getSingletonService<IDataElementService>(), xlsPath);
                    ApplicationServices.getSingletonService<IDataElementService>().Root.Save(Path.Combine(UnitTestProperties.Directory, hdbPath));

                    // The HDB positions can only be loaded after the .hdb file has been saved
                    // above, and both loads happen only when the sheet exists.
                    loadHDBPositions(string.Empty);
                    loadExcPositions(xlsPath);
                }
            }
        }

        /// <summary>
        /// Runs once after all tests: it resets the flag and destroys the application services, so
        /// the singletons are not reused by later test classes.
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
            // Runs before each test and caches the services that Compare and the test method use
            // through base-class members.
            ViewController = ApplicationServices.GetInstance().GetService<ProFi.Contracts.IViewController>();
            CalculationService = ApplicationServices.GetInstance().GetService<ICalculationService>();
            Request = (IRequestService)ApplicationServices.GetInstance().GetService(typeof(IRequestService));
            ViewController.Refresh();

            // Für Plus Version
            IPlusService pb = ((IPlusService)ApplicationServices.GetInstance().GetService(typeof(IPlusService)));
            // The password is passed in first, and the feature is enabled only afterwards.
            pb.WillUnlock(Password.GetPassword());
            pb.Enabled = true;

            // isErrorAsWarning für die UnitTests setzen
            FieldInfo field = pb.GetType().GetField("isErrorAsWarning", BindingFlags.NonPublic | BindingFlags.Instance);
            // The private flag is set only when reflection finds it; if it is missing, the test
            // runs with the default behaviour.
            if (field != null)
            {
                field.SetValue(pb, true);
            }

            OptionsService = ApplicationServices.GetInstance().GetService<IOptionsService>();           
        }

        #endregion

        /// <summary>
        /// Drives the whole run: presets the answers to requests, compares every position in range
        /// and writes the collected rows.
        /// </summary>
        [TestMethod, TestCategory("FDB II (As-Werte)"), Ignore]
        public void Compare_ETA_NOR_FatigueDesign()
        {
            
            // setup
            Request.Requesting += calculation_Requesting;
            // Resets the keyed answer table so no answers from an earlier run remain, then
            // registers Yes for five request keys before any calculation starts.
            YesNoAnswers.Clear();
            YesNoAnswers.Add("RohGreaterEqualMinRoh", YesNoRequest.Yes);
            YesNoAnswers.Add("VEdGreaterVRdmaxIncreaseRoh", YesNoRequest.Yes);
            YesNoAnswers.Add("ContinuousPerimeterIsNotPossible", YesNoRequest.Yes);
            YesNoAnswers.Add("ContinuousPerimeterIsPossible", YesNoRequest.Yes);
            YesNoAnswers.Add("BondProofLatticeGriderDistanceToSmallSwitchToFDBII", YesNoRequest.Yes);
            OptionAnswer = "Cancel";
            List<AssertFailedException> exceptions = new List<AssertFailedException>();
            
            // Only positions whose number lies between 1 and the number of the last dictionary
            // entry get a row.
            startBspNr = 1;
            // An empty sheet ends the test here, so no clipboard text and no file are produced.
            if (m_excPositionDictionary.Count == 0)
                return;
            endBspNr = m_excPositionDictionary.Last().Value.PositionNumber;
            noCalculations = GetCalculationExceptionIDs();
            asValues = new StringBuilder();
            // The keys are copied into a list because entries are removed from both dictionaries
            // inside the loop, and enumerating a dictionary while it changes throws.
            List<string> names = new List<string>(m_excPositionDictionary.Keys);
            if (names.Count != 0)
            {
                do
                {
                    string name = names[0];
                    try
                    {
                        ExcelPosition excelPosition = m_excPositionDictionary[names[0]];
                        // A name that is missing from the HDB dictionary throws
                        // KeyNotFoundException. Only AssertFailedException is caught, so such an
                        // error ends the test after the finally block has run.
                        IBasePosition hdbPosition = m_hdbPositionDictionary[name];

                        int nr = excelPosition.PositionNumber;
                        // A position outside the range is still removed in finally but appends no
                        // row.
                        if (nr >= startBspNr && nr <= endBspNr)
                        {
                            Compare(nr, hdbPosition, excelPosition);
                        }
                    }
                    catch (AssertFailedException exc)
                    {
                        // A failure is recorded only when neither AsC nor u0 equals -1 within
                        // 1E-4; e.g. AsC = -1 gives |0| ≤ 1E-4, so that failure is dropped.
                        if (Math.Abs(m_excPositionDictionary[names[0]].AsC + 1) > 1E-4 && Math.Abs(m_excPositionDictionary[names[0]].u0 + 1) > 1E-4)
                        {
                            exceptions.Add(exc);
                            Console.WriteLine($"Assert failed on {name}:\\t{exc.Message}");
                        }
                    }
                    finally
                    {
                        // Removal runs even after a failure, and RemoveAt(0) shrinks the list on
                        // every pass, so the loop always ends.
                        if (m_hdbPositionDictionary.ContainsKey(name)) m_hdbPositionDictionary.Remove(name);
                        if (m_excPositionDictionary.ContainsKey(name)) m_excPositionDictionary.Remove(name);
                        names.RemoveAt(0);
                    }
                } while (names.Count > 0);
            }
            else
            {
                return;
            }

            // Clipboard.SetText needs a single-threaded-apartment thread and throws
            // ThreadStateException on any other thread.
            Clipboard.SetText(asValues.ToString());

            // Any earlier output at this desktop path is deleted and replaced with the rows of
            // this run.
            string path = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Desktop), "As-Werte ETA-NOR (Ermüdung).txt");
            if (File.Exists(path)) File.Delete(path);
            using (StreamWriter writer = new StreamWriter(path))
            {
                writer.Write(asValues.ToString());
            }
        }

        /// <summary>
        /// Calculates one position and appends exactly one line to asValues: either the dynamic
        /// bond-proof As values padded to nine columns, or nine zeros when no usable static bond
        /// proof exists.
        /// </summary>
        void Compare(int nr, IBasePosition position, ExcelPosition excelPosition)
        {
            
            CalculationEU calculationStatic = null;
            CalculationEU calculationDynamic = null;
            // Positions listed in noCalculations keep both calculations null, which leads to the
            // zero row below.
            if (!noCalculations.Contains(nr))
            {
                // The model has to be set before Start so the calculation runs on this position.
                ViewController.Model = (SellaVia.Common.IModel)position;
                CalculationService.Start();
                // A single strategy is used directly as the static calculation; otherwise the
                // strategy is cast to the multiple-calculation types to get both the static and
                // the dynamic part, and a strategy of neither kind throws InvalidCastException.
                calculationStatic = CalculationService.PririraCalculationStrategy as CalculationEU;
                if (calculationStatic == null)
                {
                    calculationStatic = ((IDesignCodeMultipleCalculation)CalculationService.PririraCalculationStrategy).StaticCalculation as CalculationEU;
                    calculationDynamic = ((MultipleCalculation)CalculationService.PririraCalculationStrategy).DynamicCalculation as CalculationEU;
                }
            }

            // Null when there is no calculation or its arrangement is not a
            // LatticeGirderArrangement.
            LatticeGirderArrangement arrangementStatic = calculationStatic?.Arrangement != null ? calculationStatic.Arrangement as LatticeGirderArrangement : null;
            LatticeGirderArrangement arrangementDynamic = calculationDynamic?.Arrangement != null ? calculationDynamic.Arrangement as LatticeGirderArrangement : null;

            // The static bond proof only decides whether a value row is written; the values
            // themselves come from the dynamic arrangement.
            if (calculationStatic != null && arrangementStatic != null && arrangementStatic.BondProof != null && arrangementStatic.BondProof.AsProv != null && arrangementStatic.BondProof.AsProv.Count > 0)
            {
                string value = string.Empty;
                int count = 0;

                List<double> staticList = new List<double>();
                // Without a dynamic bond proof the list stays empty and the padding loop produces
                // nine zeros.
                if (arrangementDynamic?.BondProof?.AsProv != null)
                {
                    for (int k = 0; k < arrangementDynamic.BondProof.AsProv.Count(); k++)
                    {
                        staticList.Add(arrangementDynamic.BondProof.AsProv[k]);
                    }
                }

                for (int k = 0; k < staticList.Count(); k++)
                {
                    // With an intermediate part, the second-to-last value is left out when the
                    // dynamic BoundProofList has fewer than Count - 1 entries; skipped values do
                    // not raise count, so the padding fills their column.
                    if (arrangementDynamic.BondProof.HasIntermediatePart && k == staticList.Count - 2 && calculationDynamic.BoundProofList.Count < staticList.Count - 1) { continue; }
                    value += staticList[k];
                    if (k < 9)
                    {
                        value += "\t";
                    }
                    count++;
                }
                // Pads to nine columns. For example, three values a, b and c give "a\tb\tc\t" and
                // then six "0\t", so every column ends with a tab; more than nine values are all
                // kept.
                for (int k = count; k < 9; k++)
                {
                    value += "0";
                    if (k < 9)
                    {
                        value += "\t";
                    }
                }
                
                asValues.AppendLine(value);
                return;
            }

            // Fallback row of nine "0" entries, each followed by a tab, so the line matches the
            // width of a padded value row.
            string no = string.Empty;
            for (int k = 0; k < 9; k++)
            {
                no += "0";
                if (k < 9)
                {
                    no += "\t";
                }
            }
            asValues.AppendLine(no);
        }
    }

    /// <summary>
    /// Reads the data rows of the first sheet of an .xlsx file and turns each row into an
    /// HDBPosition added to a data element service.
    /// </summary>
    public class ExcelDataRootGenerator
    {

        public ExcelDataRootGenerator()
        {
            
        }

        public string DesignCode { get; set; }
        public int FirstDataRowNumber { get; set; }
        public int LastDataRowNumber { get; set; }
        /// <summary>
        /// Counts inclusive 1-based row numbers, e.g. first 5 and last 10 give 6 rows.
        /// </summary>
        public int DataRowsCount { get { return LastDataRowNumber - FirstDataRowNumber + 1; } }

        /// <summary>
        /// Speichert die Excel-Werte als HDB-Bauteilliste
        /// </summary>
        internal void SaveAsHDB(IDataElementService elementService, string xlsPath)
        {
            // A missing file adds nothing and raises no error.
            if (File.Exists(xlsPath))
            {
                // Lesen der Excel-Daten
                IExcelDataReader reader = ExcelReaderFactory.CreateOpenXmlReader(File.Open(xlsPath, FileMode.Open, FileAccess.Read));
                // The whole workbook is loaded into a DataSet before the reader is closed; only
                // the first table is used afterwards.
                var excelSheetReader = reader.AsDataSet();
                reader.Close();

                // Nur ein Datenblatt in einer Excel-Datei
                DataTable table = excelSheetReader.Tables[0];
                // Row numbers are 1-based and DataTable indices 0-based, so First = 3 and Last = 4
                // read indices 2 and 3; a LastDataRowNumber beyond the table makes Rows[i] throw.
                for (int i = FirstDataRowNumber - 1; i <= LastDataRowNumber - 1; i++)
                {
                    DataRow row = table.Rows[i];
                    // Each row is converted and added in sheet order, so the order of positions
                    // follows the sheet.
                    elementService.Add(Convert(i, row, DesignCode));
                }
            }
        }

        /// <summary>
        /// Fills a new position with fixed defaults, then overrides them from the row's columns.
        /// Later sets replace earlier ones, so the order of the steps matters.
        /// </summary>
        public ProFi.Project.HDBPosition Convert(int excelRowId, DataRow row, string designCode)
        {
            HDBPosition position = new HDBPosition();
            // The cast requires a text cell; a numeric name throws InvalidCastException.
            position.Name = (string)row[(int)EColumnIndex.Name];
            position.Common.DesignCode = designCode;
            position.Common.UnitCase = System.Convert.ToInt32(row[(int)EColumnIndex.Fall]);
            position.Geometry.Slab.SlabType = ProFi.Contracts.EnumDictionary.SlabTyp.Slab;
            position.Common.Product = EProduct.Pririra;
            position.Pririra.DirectionOfFDB = ELatticeGirderDirection.Horizontal;
            // Only the exact text "Stiel" selects tension; any other value, empty included, gives
            // compression.
            position.Pririra.DirectionOfLoad = row[(int)EColumnIndex.Lasteinleitung].ToString() == "Stiel" ? EDirectionOfLoad.Tension : EDirectionOfLoad.Compression;
            // These distances, the girder length and the loop height are fixed values that no
            // column sets.
            position.Pririra.DistanceBesideColumn.set_Value(Linear.mm, 39);
            position.Pririra.DistanceToFaceOfColumn.set_Value(Linear.mm, 0);
            position.Pririra.MaxLatticeGirderLength.set_Value(Linear.mm, 800);
            position.Pririra.JointParallelToFDB = false;
            position.Pririra.JointPerpendicularToFDB = false;
            position.Pririra.UpperLoopOfDiagonals.set_Value(Linear.mm, 50);
            position.Pririra.VerificationOfShear = false;

            position.Pririra.ParallelAligned = row[(int)EColumnIndex.ausgerichtet].ToString() == "ja";
            // Unknown or empty entries fall back to the standard strategy.
            switch (row[(int)EColumnIndex.Anordnung].ToString())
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

            // Only the first matching word decides; a text that contains several keywords is
            // treated as the first one tested.
            if (row[(int)EColumnIndex.Art].ToString().IndexOf("Einzelfundament") >= 0)
            {
                position.Geometry.Slab.SlabType = ProFi.Contracts.EnumDictionary.SlabTyp.FootingCompact;
                position.Geometry.Slab.set_SingleFoundationLX(Linear.mm, toDouble(row, EColumnIndex.l_x)); // in mm
                position.Geometry.Slab.set_SingleFoundationLY(Linear.mm, toDouble(row, EColumnIndex.l_y)); // in mm
                // Spreads V_Ed over the footing area: 0.5 MN with l_x = l_y = 2000 mm gives 0.5 *
                // 1000 / (2 * 2) = 125 kN/m².
                position.Loads.StaticLoad.set_Sigma0(Distributedload.kN_m2, toDouble(row, EColumnIndex.V_Ed) * 1000 / (position.Geometry.Slab.get_SingleFoundationLX(Linear.m) * position.Geometry.Slab.get_SingleFoundationLY(Linear.m)));
                position.Arrangement.Art = ProFi.Contracts.EnumDictionary.HDBArt.Foundation;
            }
            else if (row[(int)EColumnIndex.Art].ToString().IndexOf("Bodenplatte") >= 0)
            {
                position.Geometry.Slab.SlabType = ProFi.Contracts.EnumDictionary.SlabTyp.Bottom;
                position.Loads.StaticLoad.set_Sigma0(Distributedload.kN_m2, toDouble(row, EColumnIndex.sig_0));
                position.Arrangement.Art = ProFi.Contracts.EnumDictionary.HDBArt.Foundation;
            }
            else if (row[(int)EColumnIndex.Art].ToString().IndexOf("Elementdecke") >= 0)
            {
                // Composite slabs are the only type that switches shear verification on and reads
                // the bond-proof and lattice girder columns.
                position.Geometry.Slab.SlabType = ProFi.Contracts.EnumDictionary.SlabTyp.Composite;
                position.Pririra.VerificationOfShear = true;
                position.Pririra.SurfaceRoughness = row[(int)EColumnIndex.FugeArt].ToString() == "glatt" ? ESurfaceRoughness.smooth : ESurfaceRoughness.rough;
                position.Pririra.BondProof.DeductibleLoad.set_Value(Distributedload.kN_m2, toDouble(row, EColumnIndex.g_d_Plus_q_d));
                // Enum.Parse needs the cell text to match an ELatticeGirderType name exactly, case
                // included; anything else throws ArgumentException.
                position.Pririra.BondProof.AssemblingLatticeGirderProperties.Type = (ELatticeGirderType)Enum.Parse(typeof(ELatticeGirderType), row[(int)EColumnIndex.Type_MT].ToString());
                // Heights are read in cm, while the diagonals and the girder distance are read in
                // mm.
                position.Pririra.BondProof.AssemblingLatticeGirderProperties.Height.set_Value(Linear.cm, toDouble(row, EColumnIndex.h_MT));
                position.Pririra.BondProof.AssemblingLatticeGirderProperties.Diagonal.set_Value(Linear.mm, toDouble(row, EColumnIndex.MT_d_s));
                position.Pririra.BondProof.AssemblingGirderDistance.set_Value(Linear.mm, toDouble(row, EColumnIndex.MT_r));
                position.Pririra.BondProof.AdditionalLatticeGirderProperties.Type = (ELatticeGirderType)Enum.Parse(typeof(ELatticeGirderType), row[(int)EColumnIndex.Type_ZT].ToString());
                position.Pririra.BondProof.AdditionalLatticeGirderProperties.Height.set_Value(Linear.cm, toDouble(row, EColumnIndex.h_ZT));
                position.Pririra.BondProof.AdditionalLatticeGirderProperties.Diagonal.set_Value(Linear.mm, toDouble(row, EColumnIndex.ZT_d_s));
            }

            // Spaces are removed, so "C 30/37" becomes "C30/37".
            position.Geometry.Slab.Concrete = System.Convert.ToString(row[(int)EColumnIndex.Beton]).Replace(" ", "");
            position.Geometry.Slab.ReinforcementInputOptionIndex = EInputOptionsReinforcement.Ratio;
            rhoSimple rhoProvider = position.Geometry.Slab.RhoProvider as rhoSimple;
            // Rho is rho_l in percent, capped by round(0.5 * f_cd / 434.7826... * 100, 2) and by
            // 2. For example, rho_l = 0.025 and f_cd = 20 give min(2.5, min(2.3, 2)) = 2. Nothing
            // is set unless the provider is a rhoSimple.
            if (rhoProvider != null)
            {
                //rho_l als Verhältnis in Prozent
                rhoProvider.Rho = Math.Min(toDouble(row, EColumnIndex.rho_l) * 100, Math.Min(Math.Round(0.5 * toDouble(row, EColumnIndex.f_cd) / 434.78260869565220 * 100, 2), 2));
                // The same capped value is used for the y direction.
                rhoProvider.RhoY = Math.Min(toDouble(row, EColumnIndex.rho_l) * 100, Math.Min(Math.Round(0.5 * toDouble(row, EColumnIndex.f_cd) / 434.78260869565220 * 100, 2), 2));
            }

            position.Geometry.Slab.h.set_Value(Linear.mm, toDouble(row, EColumnIndex.h)); // in mm
            position.Geometry.Slab.dm.set_Value(Linear.mm, toDouble(row, EColumnIndex.d_m)); // in mm
            position.Geometry.Column.PenetrationDepth.set_Value(Linear.mm, toDouble(row, EColumnIndex.h_a)); // in mm
            // The unit case chooses which column feeds the column dimensions.
            switch (position.Common.UnitCase)
            {
                // Cases 5 to 7 use the a column for both sides.
                case 5:
                case 6:
                case 7:
                    position.Geometry.Column.a.set_Value(Linear.mm, toDouble(row, EColumnIndex.a)); // in mm
                    position.Geometry.Column.b.set_Value(Linear.mm, toDouble(row, EColumnIndex.a)); // in mm
                    break;
                // Case 8 uses b for both sides and turns automatic influence on.
                case 8:
                    position.Geometry.Column.a.set_Value(Linear.mm, toDouble(row, EColumnIndex.b)); // in mm
                    position.Geometry.Column.b.set_Value(Linear.mm, toDouble(row, EColumnIndex.b)); // in mm
                    position.Geometry.Column.IsAutoInfluence = true;
                    break;
                // Case 9 swaps the columns, with a taken from b and b taken from a.
                case 9:
                    position.Geometry.Column.a.set_Value(Linear.mm, toDouble(row, EColumnIndex.b)); // in mm
                    position.Geometry.Column.b.set_Value(Linear.mm, toDouble(row, EColumnIndex.a)); // in mm
                    position.Geometry.Column.IsAutoInfluence = true;
                    break;
                default:
                    position.Geometry.Column.a.set_Value(Linear.mm, toDouble(row, EColumnIndex.a)); // in mm
                    position.Geometry.Column.b.set_Value(Linear.mm, toDouble(row, EColumnIndex.b)); // in mm
                    break;
            }
            position.Geometry.Column.c.set_Value(Linear.mm, toDouble(row, EColumnIndex.a_r)); // in mm
            position.Geometry.Column.e.set_Value(Linear.mm, toDouble(row, EColumnIndex.b_r)); // in mm
            position.Geometry.Slab.Co.set_Value(Linear.mm, toDouble(row, EColumnIndex.c_nom_o)); // in mm
            position.Geometry.Slab.Cu.set_Value(Linear.mm, toDouble(row, EColumnIndex.c_nom_u)); // in mm

            position.Loads.StaticLoad.VEd.set_Value(Pointload.MN, toDouble(row, EColumnIndex.V_Ed)); // in MN
            // Runs for every row after the slab-type branches, so Sigma0 ends up as the sig_0
            // column value, and an empty cell gives 0.
            position.Loads.StaticLoad.set_Sigma0(Distributedload.kN_m2, toDouble(row, EColumnIndex.sig_0)); // in kN/m²
            position.Loads.StaticLoad.set_Mx(PointMoment.MNm, toDouble(row, EColumnIndex.M_Ed_x)); // in MNm
            position.Loads.StaticLoad.set_M_Y(PointMoment.MNm, toDouble(row, EColumnIndex.M_Ed_y)); // in MNm
            // beta is a factor turned into a percentage, e.g. 1.15 gives 15; the static and the
            // dynamic load get the same value.
            position.Loads.StaticLoad.LoadIncreasePercent = (toDouble(row, EColumnIndex.beta) - 1) * 100;
            position.Loads.DynamicLoad.dynLoadIncreasePercent = (toDouble(row, EColumnIndex.beta) - 1) * 100;
            position.Loads.StaticLoad.IsSigma0Auto = true;

            var opts = position.Loads.StaticLoad.CalcOptions.GetCalcOption<ProFi.Project.IPerimeterOption>();
            // Starts from no inner perimeter options, so only "PSV" in the beta_Faktor text adds
            // the plastic load increase.
            opts.InnerOptions = 0;
            if (row[(int)EColumnIndex.beta_Faktor].ToString().Contains("PSV"))
            {
                opts.InnerOptions = (int)EC2CalcOption.InnerPerimeterOptions.PlasticLoadIncrease;
            }

            if (position.Geometry.Slab.SlabType == ProFi.Contracts.EnumDictionary.SlabTyp.FootingCompact)
            {
                // For compact footings, Sigma0 is automatic only when sig_0 is below 1E-3, that
                // is, empty or zero.
                position.Loads.StaticLoad.IsSigma0Auto = toDouble(row, EColumnIndex.sig_0) < 1E-3;
            }

            ((ETAOption)position.Options.Current).IsSoilPressureIterative = row[(int)EColumnIndex.Iteration].ToString().Contains("iterativ");
            // The cast above throws InvalidCastException if the current option is not an
            // ETAOption; here the earthquake flag is set when the text contains "ja".
            position.Loads.StaticLoad.IsLoadDin4149 = row[(int)EColumnIndex.Erdbeben].ToString().Contains("ja");
            position.Loads.StaticLoad.PunchingShearforceEarthquake.set_Value(Pointload.MN, toDouble(row, EColumnIndex.V_Ed_Erdbeben)); // in MN
            // Sets the earthquake soil pressure through the indexer in kN/m².
            position.Loads.StaticLoad[Distributedload.kN_m2] = toDouble(row, EColumnIndex.sig_0_Erdbeben); // in kN/m²
            // Öffnung
            position.Geometry.OpeningsList.Clear();
            double d_x = toDouble(row, EColumnIndex.d_x);
            double d_y = toDouble(row, EColumnIndex.d_y);
            // Both sizes are in cm. An opening is added only when d_x + d_y exceeds 1, so two
            // empty cells (0 + 0) leave the list empty.
            if (d_x + d_y > 1.0) // gültige Werte
            {
                Opening opening = new Opening();
                // The indexer takes x_s and the named setters take the other values, all in cm.
                opening[Linear.cm] = toDouble(row, EColumnIndex.x_s);
                opening.set_ys(Linear.cm, toDouble(row, EColumnIndex.y_s));
                opening.set_dx(Linear.cm, d_x);
                opening.set_dy(Linear.cm, d_y);
                position.Geometry.OpeningsList.Add(opening);
            }

            // The aggregate flags are set only when NOR material options exist; the two options
            // that no column supplies are always false.
            var materialOpts = position.Geometry.Slab.MaterialOptions.GetMaterialOption<NORMaterialOptions>();
            if (materialOpts != null)
            {
                materialOpts.IsMaximumAggregateSizeD_maxLittle16mm = row[(int)EColumnIndex.Groesstkorn_kleiner_16_mm].ToString().Contains("ja");
                materialOpts.IsCourseAggregateAmountLittle50Procent = false;
                materialOpts.IsSoftRockAsCoarseAggregate = false;
            }

            // The cast truncates, so 1.9 counts as 1; any value above 0 switches the fatigue
            // design on.
            if ((int)toDouble(row, EColumnIndex.Method) > 0)
            {
                position.Pririra.IsFatigueDesign = true;
                // Method 1 selects one direction, and every other positive value selects two
                // directions.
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

        /// <summary>
        /// Both overloads return 0 for any cell that cannot be read as a number, so empty or text
        /// cells never stop the conversion.
        /// </summary>
        private double toDouble(DataRow row, EColumnIndex index)
        {
            return toDouble(row, (int)index);
        }

        private double toDouble(DataRow row, int index)
        {
            try
            {
                // DBNull cells skip parsing and reach the return of 0.
                if (row[index].GetType() != typeof (DBNull))
                {
                    double value;
                    // The cell is turned into text and parsed back with the current culture, so
                    // one culture's separators are used both ways; NumberStyles.Float allows no
                    // thousands separators.
                    if (Double.TryParse(row[index].ToString(), NumberStyles.Float, CultureInfo.CurrentCulture.NumberFormat, out value))
                    {
                        return value;
                    }
                }
            }
            catch (Exception e)
            {
            }
            // Also reached after any exception, e.g. a column index beyond the row, since the
            // catch block swallows it.
            return 0;
        }
    }
}
