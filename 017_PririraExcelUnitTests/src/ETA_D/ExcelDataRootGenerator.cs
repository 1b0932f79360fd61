using System;
using System.Data;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using Pririra.Contracts;
using SellaVia.Data;
using SellaVia.Measurement;
using SellaVia.Common;
using ProFi.Contracts;
using ProFi.Contracts.EnumDictionary;
using ProFi.Project;
using ExcelDataReader;


namespace Pririra.ExcelUnitTests.ETA_D
{
    /// <summary>
    /// Turns worksheet rows into positions; SaveAsHDB takes its row range from the two row-number
    /// properties and passes DesignCode to Convert for each row.
    /// </summary>
    public class ExcelDataRootGenerator
    {
        /// <summary>
        /// Erzeugt eine Instanz.
        /// </summary>
        public ExcelDataRootGenerator()
        {
        }

        /// <summary>
        /// Gets or sets the design code.
        /// </summary>
        /// <value>The design code.</value>
        public string DesignCode { get; set; }

        /// <summary>
        /// Gets or sets the first data row number.
        /// </summary>
        /// <value>The first data row number.</value>
        public int FirstDataRowNumber { get; set; }
        /// <summary>
        /// Gets or sets the last data row number.
        /// </summary>
        /// <value>The last data row number.</value>
        public int LastDataRowNumber { get; set; }
        /// <summary>
        /// Gets the data rows count.
        /// </summary>
        /// <value>The data rows count.</value>
        public int DataRowsCount
        {
            // Both row numbers are inclusive, e.g. rows 3 to 10 give 10 - 3 + 1 = 8.
            get { return LastDataRowNumber - FirstDataRowNumber + 1; }
        }

        internal void SaveAsHDB(IDataElementService elementService, string xlsPath)
        {
            // A missing file is skipped without error and the element service is left unchanged.
            if (System.IO.File.Exists(xlsPath))
            {
                var fileStream = File.Open(xlsPath, FileMode.Open, FileAccess.Read);
                // CreateOpenXmlReader handles OpenXML formats such as .xlsx; the reader is closed
                // once the whole workbook has been read into the DataSet.
                IExcelDataReader excelReader = ExcelReaderFactory.CreateOpenXmlReader(fileStream);
                //3. DataSet - The result of each spreadsheet will be created in the result.Tables
                DataSet result = excelReader.AsDataSet();
                excelReader.Close();

                DataTable excelTable = result.Tables[0];

                // Row numbers are 1-based while DataTable rows are 0-based, so First = 3 and Last
                // = 5 read indices 2, 3 and 4; an index beyond the table throws
                // IndexOutOfRangeException.
                for (int rowIndex = FirstDataRowNumber - 1; rowIndex < LastDataRowNumber; rowIndex++)
                {
                    var row = excelTable.Rows[rowIndex];
                    elementService.Add(Convert(rowIndex, row, DesignCode));
                }
            }
        }

        /// <summary>
        /// Builds one position from a single row, converting values to the units passed with each
        /// setter; excelRowId is not read in the body.
        /// </summary>
        public HDBPosition Convert(int excelRowId, DataRow row, string designCode)
        {
            HDBPosition position = new HDBPosition();

            // The direct cast throws InvalidCastException when the name cell is empty (DBNull) or
            // numeric, and Convert.ToInt32 likewise throws on an empty Fall cell.
            position.Name = (string)row[(int)EColumnIndex.Name];
            position.Common.DesignCode = designCode;
            position.Common.UnitCase = System.Convert.ToInt32(row[(int)EColumnIndex.Fall]);

            position.Geometry.Slab.SlabType = SlabTyp.Slab; 
            position.Common.Product = EProduct.Pririra;
            position.Pririra.DirectionOfFDB = ELatticeGirderDirection.Horizontal;
            // Only the exact text "Stiel" gives Tension; any other text, or an empty cell (for
            // which as string yields null), gives Compression.
            position.Pririra.DirectionOfLoad = row[(int)EColumnIndex.Lasteinleitung] as string == "Stiel"
                                                     ? EDirectionOfLoad.Tension
                                                     : EDirectionOfLoad.Compression;
            // These values are fixed for every row and are not read from the sheet.
            position.Pririra.DistanceBesideColumn.set_Value(Linear.mm, 39);
            position.Pririra.DistanceToFaceOfColumn.set_Value(Linear.mm, 0);
            position.Pririra.MaxLatticeGirderLength.set_Value(Linear.mm, 800);
            position.Pririra.JointParallelToFDB = false;
            position.Pririra.JointPerpendicularToFDB = false;
            position.Pririra.UpperLoopOfDiagonals.set_Value(Linear.mm, 50);
            position.Pririra.VerificationOfShear = false;

            position.Pririra.ParallelAligned = row[(int)EColumnIndex.ausgerichtet] as string == "ja";

            // Comparisons are exact and case-sensitive; any other text, including an empty cell,
            // falls to Standard.
            switch (row[(int)EColumnIndex.Anordnung] as string)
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
            

            // The Art column picks the slab kind; text matching none of the three keeps
            // SlabTyp.Slab from above and sets no kind-specific values.
            if (row[(int)EColumnIndex.Art] as string == "Einzelfundament")
            {
                position.Geometry.Slab.SlabType = SlabTyp.FootingCompact;
                position.Geometry.Slab.set_SingleFoundationLX(Linear.mm, toDouble(row, EColumnIndex.l_x));
                position.Geometry.Slab.set_SingleFoundationLY(Linear.mm, toDouble(row, EColumnIndex.l_y));
                // V_Ed in MN times 1000 gives kN, spread over the footing area in m²; e.g. V_Ed
                // 1.2, l_x 2000 mm and l_y 1500 mm give 1200 / 3.0 = 400 kN/m². A zero side length
                // makes the division infinite or NaN.
                position.Loads.StaticLoad.set_Sigma0(Distributedload.kN_m2, (toDouble(row, EColumnIndex.V_Ed) * 1000 / (position.Geometry.Slab.get_SingleFoundationLX(Linear.m) * position.Geometry.Slab.get_SingleFoundationLY(Linear.m))));
                position.Arrangement.Art = HDBArt.Foundation;
            }
            else if (row[(int)EColumnIndex.Art] as string == "Bodenplatte")
            {
                position.Geometry.Slab.SlabType = SlabTyp.Bottom;
                position.Loads.StaticLoad.set_Sigma0(Distributedload.kN_m2, toDouble(row, EColumnIndex.sig_0));
                position.Arrangement.Art = HDBArt.Foundation;

            }
            else if (row[(int)EColumnIndex.Art] as string == "Elementdecke")
            {
                position.Geometry.Slab.SlabType = SlabTyp.Composite;
                position.Pririra.VerificationOfShear = true;
                // ToString on an empty cell yields "", which counts as rough.
                position.Pririra.SurfaceRoughness = row[(int)EColumnIndex.FugeArt].ToString() == "glatt"
                                                         ? ESurfaceRoughness.smooth
                                                         : ESurfaceRoughness.rough;
                position.Pririra.BondProof.DeductibleLoad.set_Value(Distributedload.kN_m2, toDouble(row, EColumnIndex.g_d_Plus_q_d));
                var latticeGirderType = row[(int)EColumnIndex.Type_MT].ToString();
                // Any type text containing "FDB" becomes "FDBII"; Enum.Parse is case-sensitive and
                // throws ArgumentException when the text, including an empty cell, names no
                // ELatticeGirderType member.
                if (latticeGirderType.Contains("FDB"))
                    latticeGirderType = "FDBII";
                position.Pririra.BondProof.AssemblingLatticeGirderProperties.Type = (ELatticeGirderType)Enum.Parse(typeof(ELatticeGirderType), latticeGirderType);
                position.Pririra.BondProof.AssemblingLatticeGirderProperties.Height.set_Value(Linear.cm, toDouble(row, EColumnIndex.h_MT));
                position.Pririra.BondProof.AssemblingLatticeGirderProperties.Diagonal.set_Value(Linear.mm, toDouble(row, EColumnIndex.MT_d_s));
                position.Pririra.BondProof.AssemblingGirderDistance.set_Value(Linear.mm, toDouble(row, EColumnIndex.MT_r));            

                // The same normalisation and parse rule applies to the additional girder.
                var latticeGirderType2 = row[(int)EColumnIndex.Type_ZT].ToString();
                if (latticeGirderType2.Contains("FDB"))
                    latticeGirderType2 = "FDBII";

                position.Pririra.BondProof.AdditionalLatticeGirderProperties.Type = (ELatticeGirderType)Enum.Parse(typeof(ELatticeGirderType), latticeGirderType2);
                position.Pririra.BondProof.AdditionalLatticeGirderProperties.Height.set_Value(Linear.cm, toDouble(row, EColumnIndex.h_ZT));
                position.Pririra.BondProof.AdditionalLatticeGirderProperties.Diagonal.set_Value(Linear.mm, toDouble(row, EColumnIndex.ZT_d_s));
            }

            // Spaces are stripped, e.g. "C 30/37" becomes "C30/37"; an empty cell gives "".
            position.Geometry.Slab.Concrete = System.Convert.ToString(row[(int)EColumnIndex.Beton]).Replace(" ", "");

            position.Geometry.Slab.ReinforcementInputOptionIndex = 0;
            // Input option 0 is chosen first; the ratios are written only when the provider is
            // then a rhoSimple, otherwise they keep their defaults.
            var rhoProvider = position.Geometry.Slab.RhoProvider as rhoSimple;

            if (rhoProvider != null)
            {
                var fcd = toDouble(row, EColumnIndex.f_cd);
                // rho_l is read as a fraction and turned into percent, capped by
                // 0.5·fcd/(500/1.15) in percent, rounded to two places, and by 2; e.g. rho_l 0.015
                // and fcd 20 give min(1.5, min(2.3, 2)) = 1.5. RhoY receives the same value.
                rhoProvider.Rho = Math.Min(toDouble(row, EColumnIndex.rho_l) * 100, Math.Min(Math.Round(0.5 * fcd / (500 / 1.15) * 100, 2), 2));
                rhoProvider.RhoY = Math.Min(toDouble(row, EColumnIndex.rho_l) * 100, Math.Min(Math.Round(0.5 * fcd / (500 / 1.15) * 100, 2), 2));
            }

            position.Geometry.Slab.h.set_Value(Linear.mm, toDouble(row, EColumnIndex.h));
            position.Geometry.Slab.dm.set_Value(Linear.mm, toDouble(row, EColumnIndex.d_m));
            position.Geometry.Column.PenetrationDepth.set_Value(Linear.mm, toDouble(row, EColumnIndex.h_a));

            // The case number read from Fall decides which sheet columns feed column sides a and
            // b: 5 to 7 use a for both, 8 uses b for both, 9 swaps them, and all others map a to a
            // and b to b; 8 and 9 also switch on automatic influence.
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
            // Runs for every slab kind, so it replaces the sigma0 set in the Einzelfundament and
            // Bodenplatte branches with the sig_0 column.
            position.Loads.StaticLoad.set_Sigma0(Distributedload.kN_m2, toDouble(row, EColumnIndex.sig_0));
            position.Loads.StaticLoad.set_Mx(PointMoment.MNm, toDouble(row, EColumnIndex.M_Ed_x));
            position.Loads.StaticLoad.set_M_Y(PointMoment.MNm, toDouble(row, EColumnIndex.M_Ed_y));
            // beta is a factor, e.g. 1.15 becomes a 15 % increase; an empty beta cell reads as 0
            // and gives -100.
            position.Loads.StaticLoad.LoadIncreasePercent = (toDouble(row, EColumnIndex.beta) - 1) * 100;
            position.Loads.DynamicLoad.dynLoadIncreasePercent = (toDouble(row, EColumnIndex.beta) - 1) * 100;
            position.Loads.StaticLoad.IsSigma0Auto = true;

            var calcOption = position.Loads.StaticLoad.CalcOptions.GetCalcOption<IPerimeterOption>();
            calcOption.InnerOptions = 0;

            // The inner perimeter option is 1 only when the beta_Faktor text contains "PSV",
            // otherwise it stays 0.
            if (row[(int)EColumnIndex.beta_Faktor].ToString().Contains("PSV"))
                calcOption.InnerOptions = 1;

            if (position.Geometry.Slab.SlabType == SlabTyp.FootingCompact)
            {
                // For footings the true set above is replaced: sigma0 is computed automatically
                // only when the sig_0 cell is below 0.001, which includes an empty cell.
                position.Loads.StaticLoad.IsSigma0Auto = toDouble(row, EColumnIndex.sig_0) < 0.001;
            }

            ((ETAOption)position.Options.Current).IsSoilPressureIterative = row[7].ToString().Contains("iterativ");

            // Earthquake loading is switched on when the Erdbeben text contains "ja"; its shear
            // force and sig_0_Erdbeben are written either way.
            position.Loads.StaticLoad.IsLoadDin4149 = row[(int)EColumnIndex.Erdbeben].ToString().Contains("ja");
            position.Loads.StaticLoad.PunchingShearforceEarthquake.set_Value(Pointload.MN, toDouble(row, EColumnIndex.V_Ed_Erdbeben));
            position.Loads.StaticLoad[Distributedload.kN_m2] = toDouble(row, EColumnIndex.sig_0_Erdbeben);


            
            position.Geometry.OpeningsList.Clear();
            double d_x = toDouble(row, EColumnIndex.d_x);
            double d_y = toDouble(row, EColumnIndex.d_y);

            
            // At most one opening is added, and only when d_x + d_y exceeds 1 cm, so two empty
            // cells mean no opening; e.g. d_x 20 and d_y 0 add a 20 cm wide opening at x_s, y_s.
            if( d_x + d_y > 1 )
                {
                var opening = new Opening();
                opening[Linear.cm] = toDouble(row, EColumnIndex.x_s);
                opening.set_ys(Linear.cm, toDouble(row, EColumnIndex.y_s));
                opening.set_dx(Linear.cm, d_x);
                opening.set_dy(Linear.cm, d_y);
                position.Geometry.OpeningsList.Add(opening);
            }

            // Method is truncated to int: 0 or less, or an empty cell, turns fatigue design off; 1
            // selects the one-direction case and any other positive value, such as 2 or 3, the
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
            // Passes the column's enum value on as a plain column index.
            return toDouble(row, (int)index);
        }

        /// <summary>
        /// Returns 0 for DBNull, for unparsable text and for any exception while reading the cell,
        /// so a missing input cannot be told apart from a real zero. Parsing uses the current
        /// culture with NumberStyles.Float, which allows sign, decimal point and exponent but no
        /// group separators; e.g. under a German culture "1,5" gives 1.5 while "1.000,5" gives 0.
        /// </summary>
        private double toDouble(DataRow row, int index)
        {
            try
            {
                double d;
                if (row[index].GetType() != typeof (System.DBNull))
                {
                    if (double.TryParse(row[index].ToString(), NumberStyles.Float, CultureInfo.CurrentCulture.NumberFormat, out d))
                    {
                        return d;
                    }
                }
            }
            catch (Exception)
            {

            }

            return 0.0;
        }
    }
}
