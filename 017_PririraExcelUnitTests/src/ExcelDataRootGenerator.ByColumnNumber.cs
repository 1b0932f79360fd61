using System;
using System.Linq;
using System.Threading.Tasks;
using ProFi.Contracts;
using ExcelDataReader;
using System.IO;
using System.Data;
using ProFi.Project;
using SellaVia.Measurement;
using Linear = SellaVia.Measurement.Linear;
using PointLoad = SellaVia.Measurement.Pointload;
using PointMoment = SellaVia.Measurement.PointMoment;
// Every workbook has the same column layout; the root generator reads it by the names of ETA_EU.
using EColumnIndex = Pririra.ExcelUnitTests.ETA_EU.EColumnIndex;

namespace Pririra.ExcelUnitTests
{
    public class ExcelDataRootGenerator
    {
        public ExcelDataRootGenerator()
        {
        }


        /// <summary>
        /// Written into Common.DesignCode of every converted position; set it, along with the row
        /// bounds, before calling SaveAsHDB.
        /// </summary>
        public string DesignCode { get; set; }
        /// <summary>
        /// Row numbers are 1-based and inclusive, as counted on the sheet; SaveAsHDB subtracts one
        /// from each to index the DataTable.
        /// </summary>
        public int FirstDataRowNumber { get; set; }
        public int LastDataRowNumber { get; set; }

        /// <summary>
        /// Inclusive count, e.g. rows 5 to 7 give 7 - 5 + 1 = 3.
        /// </summary>
        public int DataRowsCount { get { return LastDataRowNumber - FirstDataRowNumber + 1; } }


        /// <summary>
        /// Reads an Excel File and creates a HDB ElementService-tree out of it.
        /// </summary>
        /// <param name="elementService"></param>
        /// <param name="xlsPath"></param>
        internal void SaveAsHDB(IDataElementService elementService, string xlsPath)
        {
            // A missing file adds nothing and raises no error.
            if (File.Exists(xlsPath))
            {
                var stream = File.Open(xlsPath, FileMode.Open, FileAccess.Read);
                IExcelDataReader reader = ExcelDataReader.ExcelReaderFactory.CreateOpenXmlReader(stream);
                // The whole workbook is read into memory before the reader is closed, and only the
                // first table is used.
                DataSet dataSet = reader.AsDataSet();
                reader.Close();

                DataTable currentDataTable = dataSet.Tables[0];

                int startIndex = FirstDataRowNumber - 1;
                int count = LastDataRowNumber - 1;
                // E.g. FirstDataRowNumber 5 and LastDataRowNumber 7 read indices 4, 5 and 6, and
                // add the positions in sheet order.
                for (int i = startIndex; i <= count; i++)
                {
                    DataRow currentRow = currentDataTable.Rows[i];
                    elementService.Add(Convert(i, currentRow, DesignCode));
                }
            }
        }

        public HDBPosition Convert(int excelRowId, DataRow row, string designCode)
        {
            HDBPosition hdbPosition = new HDBPosition();
            // Cells read with "as string" give null for numbers or blanks, so they match no text
            // and fall to the else or default branch. The name cell is cast directly and must hold
            // text.
            hdbPosition.Name = (string)row[1];

            hdbPosition.Common.DesignCode = designCode;
            hdbPosition.Common.UnitCase = System.Convert.ToInt32(row[2]);


            hdbPosition.Geometry.Slab.SlabType = ProFi.Contracts.EnumDictionary.SlabTyp.Slab;
            hdbPosition.Common.Product = EProduct.Pririra;
            hdbPosition.Pririra.DirectionOfFDB = ELatticeGirderDirection.Horizontal;
            hdbPosition.Pririra.DirectionOfLoad = (row[10] as string == "Stiel") ? EDirectionOfLoad.Tension : EDirectionOfLoad.Compression;
            hdbPosition.Pririra.DistanceBesideColumn.set_Value(Linear.mm, 39);
            hdbPosition.Pririra.DistanceToFaceOfColumn.set_Value(Linear.mm, 0);
            hdbPosition.Pririra.MaxLatticeGirderLength.set_Value(Linear.mm, 800);
            hdbPosition.Pririra.JointParallelToFDB = false;
            hdbPosition.Pririra.JointPerpendicularToFDB = false;
            hdbPosition.Pririra.UpperLoopOfDiagonals.set_Value(Linear.mm, 50);
            hdbPosition.Pririra.VerificationOfShear = false;
            hdbPosition.Pririra.ParallelAligned = (row[6] as string == "ja");
            // Any text other than the two listed values, a blank cell included, selects Standard.
            switch (row[5] as string)
            {
                case "parallel2":
                    hdbPosition.Pririra.ArrangementStrategy = EArrangementStrategy.Simple075d;
                    break;
                case "orthogonal":
                    hdbPosition.Pririra.ArrangementStrategy = EArrangementStrategy.Crosswise;
                    break;
                default:
                    hdbPosition.Pririra.ArrangementStrategy = EArrangementStrategy.Standard;
                    break;
            }

            // For a single footing, V_Ed is spread over lx·ly: V_Ed 1.2 MN on 2000 × 1500 mm gives
            // 1.2 · 1000 / (2 · 1.5) = 400 kN/m².
            if (row[3] as string == "Einzelfundament")
            {
                hdbPosition.Geometry.Slab.SlabType = ProFi.Contracts.EnumDictionary.SlabTyp.FootingCompact;
                hdbPosition.Geometry.Slab.set_SingleFoundationLX(Linear.mm, toDouble(row, EColumnIndex.l_x));
                hdbPosition.Geometry.Slab.set_SingleFoundationLY(Linear.mm, toDouble(row, EColumnIndex.l_y));
                hdbPosition.Loads.StaticLoad.set_Sigma0(SellaVia.Measurement.Distributedload.kN_m2, toDouble(row, EColumnIndex.V_Ed) * 1000 / (hdbPosition.Geometry.Slab.get_SingleFoundationLX(Linear.m) * hdbPosition.Geometry.Slab.get_SingleFoundationLY(Linear.m)));
                hdbPosition.Arrangement.Art = ProFi.Contracts.EnumDictionary.HDBArt.Foundation;
            }
            else if (row[3] as string == "Bodenplatte")
            {
                hdbPosition.Geometry.Slab.SlabType = ProFi.Contracts.EnumDictionary.SlabTyp.Bottom;
                hdbPosition.Loads.StaticLoad.set_Sigma0(SellaVia.Measurement.Distributedload.kN_m2, toDouble(row, EColumnIndex.sig_0));
                hdbPosition.Arrangement.Art = ProFi.Contracts.EnumDictionary.HDBArt.Foundation;
            }
            else if(row[3] as string == "Elementdecke")
            {
                // On a composite slab, column 135 "glatt" gives smooth and any other text gives
                // rough. Columns 241 and 244 must name an ELatticeGirderType member, because
                // Enum.Parse throws on anything else, including a blank cell.
                hdbPosition.Geometry.Slab.SlabType = ProFi.Contracts.EnumDictionary.SlabTyp.Composite;
                hdbPosition.Pririra.VerificationOfShear = true;
                hdbPosition.Pririra.SurfaceRoughness = row[135].ToString() == "glatt" ? Pririra.Contracts.ESurfaceRoughness.smooth : Pririra.Contracts.ESurfaceRoughness.rough;
                hdbPosition.Pririra.BondProof.DeductibleLoad.set_Value(Distributedload.kN_m2, toDouble(row, EColumnIndex.g_d_Plus_q_d));
                hdbPosition.Pririra.BondProof.AssemblingLatticeGirderProperties.Type = (ELatticeGirderType)Enum.Parse(typeof(ELatticeGirderType), row[241].ToString());
                hdbPosition.Pririra.BondProof.AssemblingLatticeGirderProperties.Height.set_Value(Linear.cm, toDouble(row, EColumnIndex.h_MT));
                hdbPosition.Pririra.BondProof.AssemblingLatticeGirderProperties.Diagonal.set_Value(Linear.mm, toDouble(row, EColumnIndex.MT_d_s));
                
                hdbPosition.Pririra.BondProof.AssemblingGirderDistance.set_Value(Linear.mm, toDouble(row, EColumnIndex.MT_r));
                hdbPosition.Pririra.BondProof.AdditionalLatticeGirderProperties.Type = (ELatticeGirderType)Enum.Parse(typeof(ELatticeGirderType), row[244].ToString());
                hdbPosition.Pririra.BondProof.AdditionalLatticeGirderProperties.Height.set_Value(Linear.cm, toDouble(row, EColumnIndex.h_ZT));
                hdbPosition.Pririra.BondProof.AdditionalLatticeGirderProperties.Diagonal.set_Value(Linear.mm, toDouble(row, EColumnIndex.ZT_d_s));
                
            }
     
            // Spaces are removed, so e.g. "C 30/37" becomes "C30/37".
            hdbPosition.Geometry.Slab.Concrete = System.Convert.ToString(row[12]).Replace(" ", "");
           

            hdbPosition.Geometry.Slab.ReinforcementInputOptionIndex = EInputOptionsReinforcement.Ratio;
            // The ratio is applied only when the provider is a rhoSimple; any other provider is
            // left untouched.
            rhoSimple rho = hdbPosition.Geometry.Slab.RhoProvider as rhoSimple;


            //load Rho for simple input
            if (rho != null)
            {
                double f_cd = toDouble(row, EColumnIndex.f_cd);
                // Both directions get the same percentage: rho_l times 100, capped at 2 and at
                // 0.5·f_cd/434.7826086956522·100 rounded to two places. E.g. rho_l 0.012 and f_cd
                // 20 give min(1.2, min(2.3, 2)) = 1.2.
                rho.Rho = Math.Min(toDouble(row, EColumnIndex.rho_l) * 100, Math.Min(Math.Round(0.5 * f_cd / 434.7826086956522 * 100, 2), 2));
                rho.RhoY = Math.Min(toDouble(row, EColumnIndex.rho_l) * 100, Math.Min(Math.Round(0.5 * f_cd / 434.7826086956522 * 100, 2), 2));
            }

            hdbPosition.Geometry.Slab.h.set_Value(Linear.mm, toDouble(row, EColumnIndex.h));
            hdbPosition.Geometry.Slab.dm.set_Value(Linear.mm, toDouble(row, EColumnIndex.d_m));

            hdbPosition.Geometry.Column.PenetrationDepth.set_Value(Linear.mm, toDouble(row, EColumnIndex.h_a));

            // Unit cases 5 to 7 use a for both sides, 8 uses b for both, and 9 swaps a and b. Only
            // 8 and 9 switch on automatic influence.
            switch (hdbPosition.Common.UnitCase)
            {
                case 5:
                case 6:
                case 7:
                    hdbPosition.Geometry.Column.a.set_Value(Linear.mm, toDouble(row, EColumnIndex.a));
                    hdbPosition.Geometry.Column.b.set_Value(Linear.mm, toDouble(row, EColumnIndex.a));
                    break;
                case 8:
                    hdbPosition.Geometry.Column.a.set_Value(Linear.mm, toDouble(row, EColumnIndex.b));
                    hdbPosition.Geometry.Column.b.set_Value(Linear.mm, toDouble(row, EColumnIndex.b));
                    hdbPosition.Geometry.Column.IsAutoInfluence = true;
                    break;
                case 9:
                    hdbPosition.Geometry.Column.a.set_Value(Linear.mm, toDouble(row, EColumnIndex.b));
                    hdbPosition.Geometry.Column.b.set_Value(Linear.mm, toDouble(row, EColumnIndex.a));
                    hdbPosition.Geometry.Column.IsAutoInfluence = true;
                    break;
                default:
                    hdbPosition.Geometry.Column.a.set_Value(Linear.mm, toDouble(row, EColumnIndex.a));
                    hdbPosition.Geometry.Column.b.set_Value(Linear.mm, toDouble(row, EColumnIndex.b));
                    break;

            }

            hdbPosition.Geometry.Column.c.set_Value(Linear.mm, toDouble(row, EColumnIndex.a_r));
            hdbPosition.Geometry.Column.e.set_Value(Linear.mm, toDouble(row, EColumnIndex.b_r));

            hdbPosition.Geometry.Slab.Co.set_Value(Linear.mm, toDouble(row, EColumnIndex.c_nom_o));
            hdbPosition.Geometry.Slab.Cu.set_Value(Linear.mm, toDouble(row, EColumnIndex.c_nom_u));


            // VEd is taken in MN and the moments in MNm; the footing branch converts the same V_Ed
            // column to kN by multiplying by 1000.
            hdbPosition.Loads.StaticLoad.VEd.set_Value(PointLoad.MN, toDouble(row, EColumnIndex.V_Ed));
            hdbPosition.Loads.StaticLoad.set_Sigma0(SellaVia.Measurement.Distributedload.kN_m2, toDouble(row, EColumnIndex.sig_0));
            hdbPosition.Loads.StaticLoad.set_Mx(PointMoment.MNm, toDouble(row, EColumnIndex.M_Ed_x));
            hdbPosition.Loads.StaticLoad.set_M_Y(PointMoment.MNm, toDouble(row, EColumnIndex.M_Ed_y));
            // beta becomes a percentage increase for both static and dynamic loads, e.g. beta 1.15
            // gives about 15.
            hdbPosition.Loads.StaticLoad.LoadIncreasePercent = (toDouble(row, EColumnIndex.beta) - 1.0) * 100.0;
            hdbPosition.Loads.DynamicLoad.dynLoadIncreasePercent = (toDouble(row, EColumnIndex.beta) - 1.0) * 100.0; //Dynamischer Belastungszuschlag 
            hdbPosition.Loads.StaticLoad.IsSigma0Auto = true;
            var perimeterOption = hdbPosition.Loads.StaticLoad.CalcOptions.GetCalcOption<ProFi.Project.IPerimeterOption>();
            perimeterOption.InnerOptions = 0; // SetInnerOptionsDefaultList
            // Column 8 switches to option 1 when "PSV" appears anywhere in its text; a blank cell
            // reads as empty text and keeps 0.
            if (row[8].ToString().Contains("PSV"))
            {
                perimeterOption.InnerOptions = 1;
            }


            if (hdbPosition.Geometry.Slab.SlabType == ProFi.Contracts.EnumDictionary.SlabTyp.FootingCompact)
            {
                // For footings, the auto flag set above stays true only when sig_0 is below 0.001,
                // which includes blank cells read as 0.
                hdbPosition.Loads.StaticLoad.IsSigma0Auto = toDouble(row, EColumnIndex.sig_0) < 0.001;

            }
            ((ETAOption)hdbPosition.Options.Current).IsSoilPressureIterative = row[7].ToString().Contains("iterativ");
            // The iterative option and this flag turn on when columns 7 and 9 contain "iterativ"
            // or "ja" anywhere; the match is ordinal and case-sensitive.
            hdbPosition.Loads.StaticLoad.IsLoadDin4149 = row[9].ToString().Contains("ja");

            hdbPosition.Loads.StaticLoad.PunchingShearforceEarthquake.set_Value(PointLoad.MN, toDouble(row, EColumnIndex.V_Ed_Erdbeben));
            hdbPosition.Loads.StaticLoad[SellaVia.Measurement.Distributedload.kN_m2] = toDouble(row, EColumnIndex.sig_0_Erdbeben);

            // The list is cleared first, so a row yields at most one opening.
            hdbPosition.Geometry.OpeningsList.Clear();
            double dx = toDouble(row, EColumnIndex.d_x);
            double dy = toDouble(row, EColumnIndex.d_y);


            // An opening is added only when dx + dy exceeds 1 cm. E.g. dx 0.5 and dy 0.4 add none,
            // and so do blank cells read as 0.
            if (dx + dy > 1)
            {
                Opening newOpening = new Opening();
                newOpening[Linear.cm] = toDouble(row, EColumnIndex.x_s);
                newOpening.set_ys(Linear.cm, toDouble(row, EColumnIndex.y_s));
                newOpening.set_dx(Linear.cm, dx);
                newOpening.set_dy(Linear.cm, dy);

                hdbPosition.Geometry.OpeningsList.Add(newOpening);
            }



            // Method is truncated to int: 1 (or 1.9) selects the one-direction case, any larger
            // value selects two directions, and 0 or below turns fatigue design off.
            if((int)toDouble(row,EColumnIndex.Method) > 0)
            {

                hdbPosition.Pririra.IsFatigueDesign = true;
                hdbPosition.Pririra.FatigueDesign.DesignCase = (int)toDouble(row, EColumnIndex.Method) == 1 ? EFatigueLoadingCase.Case1_1Directions : EFatigueLoadingCase.Case2_2Directions;
                hdbPosition.Pririra.FatigueDesign.NumberOfLoadCycles = (int)toDouble(row, EColumnIndex.Lastwechselzahl);
                hdbPosition.Pririra.FatigueDesign.Min.set_Value(PointLoad.MN, toDouble(row, EColumnIndex.min_Ved));
                hdbPosition.Pririra.FatigueDesign.Max.set_Value(PointLoad.MN, toDouble(row, EColumnIndex.max_Ved));

            } else
            {
                hdbPosition.Pririra.IsFatigueDesign = false;
            }

            return hdbPosition;
        }

        /// <summary>
        /// The enum is cast to its underlying int, so each EColumnIndex member acts as a zero-based
        /// column number.
        /// </summary>
        private double toDouble(DataRow row, EColumnIndex index)
        {
            return toDouble(row, (int)index);
        }

        /// <summary>
        /// Returns 0.0 for DBNull, for text that doesn't parse, and for any exception such as an
        /// index past the last column, so callers can't tell a blank cell from a real zero.
        /// </summary>
        private double toDouble(DataRow row, int index)
        {
            
            try
            {
                double result;

                // Numeric cells are turned into text and parsed back with the current culture, so
                // the decimal separator matches. NumberStyles.Float accepts a sign, a decimal
                // point and an exponent, but no thousands separator.
                if (row[index].GetType() != typeof(DBNull) && Double.TryParse(row[index].ToString(), System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.CurrentCulture.NumberFormat, out result))
                {

                    return result;
                }

            }
            catch (Exception ) { }

            return 0.0;
        }

    }
}
