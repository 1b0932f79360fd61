/*
 * Turns one spreadsheet row of per-position results into a typed object. Cells are read by
 * EColumnIndex through tolerant parsers that return 0 for blank, unparsable or failing cells.
 * Forces are converted from MN to N and reinforcement ratios are scaled by 100. The row's nine As
 * values and eight sets of bond-proof values are gathered into lists. getDelta supplies a
 * per-property delta that is either fixed or scaled by a given value, and IndexName labels the
 * As_Req entries in the order the constructor fills them.
 */
using SellaVia.Math;
using SellaVia.Measurement;
using System;
using System.Collections.Generic;
using System.Data;
using System.Globalization;
using System.Linq;

namespace Pririra.ExcelUnitTests.ETA_EU
{
    using Pririra.Contracts;
    using ProFi.Contracts;
    using static System.Diagnostics.Debug;
    public class ExcelPosition
    {
        /// <summary>
        /// Fills every property from the row in one pass; row[1] and row[12] are cast straight to
        /// string, so those two cells must hold text or the cast throws.
        /// </summary>
        public ExcelPosition(int excelRowId, DataRow row)
        {

            this.Name = (string)row[1];
            // Takes the first run of one to four digits in the name, e.g. "Pos 12a" gives 12; four
            // digits at most keeps the value inside Int16, and a name without any digit makes the
            // conversion throw.
            this.PositionNumber = System.Convert.ToInt16(System.Text.RegularExpressions.Regex.Match(this.Name, @"\d\d?\d?\d?").Value);
            // Stored as a percentage, e.g. a cell value of 0.012 becomes 1.2.
            this.roh = toDouble(row, EColumnIndex.rho_l) * 100.0;
            // All spaces are removed, so "C 30/37" becomes "C30/37".
            this.Concrete = ((string)row[12]).Replace(" ", "");
            this.h = toDouble(row, EColumnIndex.h);

            this.d = toDouble(row, EColumnIndex.d_m);
            this.hA_PenetrationDepth = toDouble(row, EColumnIndex.h_a);
            // The Fall column picks how the two side lengths are read: case 8 uses column b for
            // both, case 9 swaps a and b, and any other value, including an unparsable cell that
            // toInt turns into 0, reads them as they stand.
            switch (toInt(row, EColumnIndex.Fall))
            {
                case 8: // A'= B
                    this.a = toDouble(row, EColumnIndex.b);
                    this.b = this.a; 
                    break;
                case 9: // A'= B A <> B
                    this.a = toDouble(row, EColumnIndex.b);
                    this.b = toDouble(row, EColumnIndex.a);
                    break;
                default:
                    this.a = toDouble(row, EColumnIndex.a);
                    this.b = toDouble(row, EColumnIndex.b);
                    break;
            }
            this.c = toDouble(row, EColumnIndex.a_r);
            this.e = toDouble(row, EColumnIndex.b_r);
            this.u0 = toDouble(row, EColumnIndex.u_0);
            this.u0_VRd_max = toDouble(row, EColumnIndex.u0_VRd_max);
            this.co = toDouble(row, EColumnIndex.c_nom_o);
            this.cu = toDouble(row, EColumnIndex.c_nom_u);
            // Converted from MN to N, e.g. 0.5 becomes 500000; VRdc, VRdmax and VRdmax_u0 below
            // are converted the same way.
            this.VEd = MeasurementBase<Pointload, MeasurementUnit<Pointload>>.Convert(toDouble(row, EColumnIndex.V_Ed), Pointload.MN, Pointload.N);
            this.BetaRed_req = toDouble(row, EColumnIndex.beta_red);
            this.BetaFactor = toDouble(row, EColumnIndex.beta);
            this.u1 = toDouble(row, EColumnIndex.u_1);
            this.VRdc = MeasurementBase<Pointload, MeasurementUnit<Pointload>>.Convert(toDouble(row, EColumnIndex.V_Rdc_Div_1_A_crit_A_F), Pointload.MN, Pointload.N);
            this.VRdmax = MeasurementBase<Pointload, MeasurementUnit<Pointload>>.Convert(toDouble(row, EColumnIndex.V_Rd_max), Pointload.MN, Pointload.N);
            this.VRdmax_u0 = MeasurementBase<Pointload, MeasurementUnit<Pointload>>.Convert(toDouble(row, EColumnIndex.V_Rd_max_u0), Pointload.MN, Pointload.N);
            // True when column 83 is "Ja!" in any letter case or contains "Kein Nachweis möglich";
            // in that second case AsC below is also set to -1.
            this.Is_As_necessary = string.Equals("Ja!", Convert.ToString(row[83]), StringComparison.CurrentCultureIgnoreCase) | row[83].ToString().Contains(@"Kein Nachweis möglich");
            // AsC becomes -1 when column 83 contains any of the three texts and otherwise keeps
            // its default of 0; the constructor never reads an AsC value from the sheet.
            if (row[83].ToString().Contains(@"Kein Nachweis möglich") | row[83].ToString().Contains("Nein") |row[83].ToString().Contains(@"#DIV"))
            {
                this.AsC = -1.0;
            }
            // Scaled by 1000000, the same factor as the MN to N conversions above, so a cell of
            // 0.2 gives 200000.
            this.V_min = toDouble(row, EColumnIndex.V_min) * 1000000.0;
            this.CRdc = toDouble(row, EColumnIndex.C_Rd_c);
            // A case-sensitive substring test, so only a cell containing lower-case "ja" sets the
            // flag.
            this.Erdbeben = row[9].ToString().Contains(@"ja");
            // Index 0 is the statical value and indexes 1 to 8 are the ranges in ascending order;
            // IndexName depends on exactly this order.
            this.As_Req = new List<double>();
            this.As_Req.Add(toDouble(row, EColumnIndex.A_s_C_stat));
            this.As_Req.Add(toDouble(row, EColumnIndex.As_1dot125_1dot875));
            this.As_Req.Add(toDouble(row, EColumnIndex.As_1dot875_2dot625));
            this.As_Req.Add(toDouble(row, EColumnIndex.As_2dot625_3dot375));
            this.As_Req.Add(toDouble(row, EColumnIndex.As_3dot375_4dot125));
            this.As_Req.Add(toDouble(row, EColumnIndex.As_4dot125_4dot875));
            this.As_Req.Add(toDouble(row, EColumnIndex.As_4dot875_5dot625));
            this.As_Req.Add(toDouble(row, EColumnIndex.As_5dot625_6dot375));
            this.As_Req.Add(toDouble(row, EColumnIndex.As_6dot3757dot125));
            this.v_Rdc_out = toDouble(row, EColumnIndex.v_Rdc_out);
            this.ls_req = toDouble(row, EColumnIndex.l_sw);
            this.ua_req = toDouble(row, EColumnIndex.u_out);
          
            // Multiplied by 100 like roh and then passed to MathPlus.RoundUp with 4; MinRhoMoments
            // on the next lines is scaled but not rounded.
            this.MinRhoMomentsX = MathPlus.RoundUp(toDouble(row, EColumnIndex.min_rho_x) * 100.0, 4);
            this.MinRhoMomentsY = MathPlus.RoundUp(toDouble(row, EColumnIndex.min_rho_y) * 100.0, 4);
            this.MinRhoMoments = toDouble(row, EColumnIndex.min_rho) * 100.0;
            // Reads the same C_Rd_c column as CRdc, so the two properties always start out equal.
            this.CRdc_ucrit = toDouble(row, EColumnIndex.C_Rd_c);
            this.l_sw_BondProof = toDouble(row, EColumnIndex.l_sw_Verbund);
            this.BoundProofList = new List<IBondProofValues>();
            // Each of the eight sets reads its own numbered columns for l_u, u, A_u, v_Ed,
            // v_RdsyFDBII, v_RdsyZT, s_GT and z. VB_v_Rdmax, VB_v_Rdc and VB_v_RdsyMT are shared
            // by all eight sets, and the remaining arguments are passed as zero.
            var row1 = new ExcelBondProofValues(
                      toDouble(row, EColumnIndex.VB_l_u_1),
                      0.0,
                      toDouble(row, EColumnIndex.VB_u_1),
                      0.0,
                      0.0,
                      toDouble(row, EColumnIndex.VB_A_u_1),
                      0.0,
                      toDouble(row, EColumnIndex.VB_v_Ed_1),
                      0.0,
                      toDouble(row, EColumnIndex.VB_v_Rdmax),
                      toDouble(row, EColumnIndex.VB_v_Rdc),
                      toDouble(row, EColumnIndex.VB_v_RdsyFDBII_1),
                      toDouble(row, EColumnIndex.VB_v_RdsyMT),
                      0.0,
                      toDouble(row, EColumnIndex.VB_v_RdsyZT_1),
                      toDouble(row, EColumnIndex.VB_s_GT_1),
                      0.0,
                      0,
                      0,
                      toDouble(row, EColumnIndex.VB_z_1));
            // The v_Ed/v_Rdmax ratio is not a constructor argument, so it is assigned after
            // construction from its own numbered column.
            row1.VB_v_Ed_DiV_v_Rdmax = toDouble(row, EColumnIndex.VB_v_Ed_DiV_v_Rdmax_1);
            this.BoundProofList.Add(row1);

            // fall 2
            var row2 = new ExcelBondProofValues(
                                  toDouble(row, EColumnIndex.VB_l_u_2),
                                  0.0,
                              toDouble(row, EColumnIndex.VB_u_2),
                                  0.0,
                                  0.0,
                                  toDouble(row, EColumnIndex.VB_A_u_2),
                                  0.0,
                                  toDouble(row, EColumnIndex.VB_v_Ed_2),
                                  0.0,
                                  toDouble(row, EColumnIndex.VB_v_Rdmax),
                                  toDouble(row, EColumnIndex.VB_v_Rdc),
                                  toDouble(row, EColumnIndex.VB_v_RdsyFDBII_2),
                                  toDouble(row, EColumnIndex.VB_v_RdsyMT),
                                  0.0,
                                  toDouble(row, EColumnIndex.VB_v_RdsyZT_2),
                                  toDouble(row, EColumnIndex.VB_s_GT_2),
                                  0.0,
                                  0,
                                  0,
                                  toDouble(row, EColumnIndex.VB_z_2));
            row2.VB_v_Ed_DiV_v_Rdmax = toDouble(row, EColumnIndex.VB_v_Ed_DiV_v_Rdmax_2);
            this.BoundProofList.Add(row2);


            var row3 = new ExcelBondProofValues(
                                toDouble(row, EColumnIndex.VB_l_u_3),
                                0.0,
                            toDouble(row, EColumnIndex.VB_u_3),
                                0.0,
                                0.0,
                                toDouble(row, EColumnIndex.VB_A_u_3),
                                0.0,
                                toDouble(row, EColumnIndex.VB_v_Ed_3),
                                0.0,
                                toDouble(row, EColumnIndex.VB_v_Rdmax),
                                toDouble(row, EColumnIndex.VB_v_Rdc),
                                toDouble(row, EColumnIndex.VB_v_RdsyFDBII_3),
                                toDouble(row, EColumnIndex.VB_v_RdsyMT),
                                0.0,
                                toDouble(row, EColumnIndex.VB_v_RdsyZT_3),
                                toDouble(row, EColumnIndex.VB_s_GT_3),
                                0.0,
                                0,
                                0,
                                toDouble(row, EColumnIndex.VB_z_3));
            row3.VB_v_Ed_DiV_v_Rdmax = toDouble(row, EColumnIndex.VB_v_Ed_DiV_v_Rdmax_3);

            // Sets are appended in order, so list index 0 holds set 1 and index 7 will hold set 8.
            this.BoundProofList.Add(row3);
            var row4 = new ExcelBondProofValues(
                                toDouble(row, EColumnIndex.VB_l_u_4),
                                0.0,
                              toDouble(row, EColumnIndex.VB_u_4),
                                0.0,
                                0.0,
                                toDouble(row, EColumnIndex.VB_A_u_4),
                                0.0,
                                toDouble(row, EColumnIndex.VB_v_Ed_4),
                                0.0,
                                toDouble(row, EColumnIndex.VB_v_Rdmax),
                                toDouble(row, EColumnIndex.VB_v_Rdc),
                                toDouble(row, EColumnIndex.VB_v_RdsyFDBII_4),
                                toDouble(row, EColumnIndex.VB_v_RdsyMT),
                                0.0,
                                toDouble(row, EColumnIndex.VB_v_RdsyZT_4),
                                toDouble(row, EColumnIndex.VB_s_GT_4),
                                0.0,
                                0,
                                0,
                                toDouble(row, EColumnIndex.VB_z_4));
            row4.VB_v_Ed_DiV_v_Rdmax = toDouble(row, EColumnIndex.VB_v_Ed_DiV_v_Rdmax_4);
            this.BoundProofList.Add(row4);
            var row5 = new ExcelBondProofValues(
                                 toDouble(row, EColumnIndex.VB_l_u_5),
                                 0.0,
                               toDouble(row, EColumnIndex.VB_u_5),
                                 0.0,
                                 0.0,
                                 toDouble(row, EColumnIndex.VB_A_u_5),
                                 0.0,
                                 toDouble(row, EColumnIndex.VB_v_Ed_5),
                                 0.0,
                                 toDouble(row, EColumnIndex.VB_v_Rdmax),
                                 toDouble(row, EColumnIndex.VB_v_Rdc),
                                 toDouble(row, EColumnIndex.VB_v_RdsyFDBII_5),
                                 toDouble(row, EColumnIndex.VB_v_RdsyMT),
                                 0.0,
                                 toDouble(row, EColumnIndex.VB_v_RdsyZT_5),
                                 toDouble(row, EColumnIndex.VB_s_GT_5),
                                 0.0,
                                 0,
                                 0,
                                 toDouble(row, EColumnIndex.VB_z_5));
            row5.VB_v_Ed_DiV_v_Rdmax = toDouble(row, EColumnIndex.VB_v_Ed_DiV_v_Rdmax_5);
            this.BoundProofList.Add(row5);
            var row6 = new ExcelBondProofValues(
                                  toDouble(row, EColumnIndex.VB_l_u_6),
                                  0.0,
                                toDouble(row, EColumnIndex.VB_u_6),
                                  0.0,
                                  0.0,
                                  toDouble(row, EColumnIndex.VB_A_u_6),
                                  0.0,
                                  toDouble(row, EColumnIndex.VB_v_Ed_6),
                                  0.0,
                                  toDouble(row, EColumnIndex.VB_v_Rdmax),
                                  toDouble(row, EColumnIndex.VB_v_Rdc),
                                  toDouble(row, EColumnIndex.VB_v_RdsyFDBII_6),
                                  toDouble(row, EColumnIndex.VB_v_RdsyMT),
                                  0.0,
                                  toDouble(row, EColumnIndex.VB_v_RdsyZT_6),
                                  toDouble(row, EColumnIndex.VB_s_GT_6),
                                  0.0,
                                  0,
                                  0,
                                  toDouble(row, EColumnIndex.VB_z_6));
            row6.VB_v_Ed_DiV_v_Rdmax = toDouble(row, EColumnIndex.VB_v_Ed_DiV_v_Rdmax_6);
            this.BoundProofList.Add(row6);
            var row7 = new ExcelBondProofValues(
                                  toDouble(row, EColumnIndex.VB_l_u_7),
                                  0.0,
                                toDouble(row, EColumnIndex.VB_u_7),
                                  0.0,
                                  0.0,
                                  toDouble(row, EColumnIndex.VB_A_u_7),
                                  0.0,
                                  toDouble(row, EColumnIndex.VB_v_Ed_7),
                                  0.0,
                                  toDouble(row, EColumnIndex.VB_v_Rdmax),
                                  toDouble(row, EColumnIndex.VB_v_Rdc),
                                  toDouble(row, EColumnIndex.VB_v_RdsyFDBII_7),
                                  toDouble(row, EColumnIndex.VB_v_RdsyMT),
                                  0.0,
                                  toDouble(row, EColumnIndex.VB_v_RdsyZT_7),
                                  toDouble(row, EColumnIndex.VB_s_GT_7),
                                  0.0,
                                  0,
                                  0,
                                  toDouble(row, EColumnIndex.VB_z_7));
            row7.VB_v_Ed_DiV_v_Rdmax = toDouble(row, EColumnIndex.VB_v_Ed_DiV_v_Rdmax_7);
            this.BoundProofList.Add(row7);

            var row8 = new ExcelBondProofValues(
                             toDouble(row, EColumnIndex.VB_l_u_8),
                             0.0,
                             toDouble(row, EColumnIndex.VB_u_8),
                             0.0,
                             0.0,
                             toDouble(row, EColumnIndex.VB_A_u_8),
                             0.0,
                             toDouble(row, EColumnIndex.VB_v_Ed_8),
                             0.0,
                             toDouble(row, EColumnIndex.VB_v_Rdmax),
                             toDouble(row, EColumnIndex.VB_v_Rdc),
                             toDouble(row, EColumnIndex.VB_v_RdsyFDBII_8),
                             toDouble(row, EColumnIndex.VB_v_RdsyMT),
                             0.0,
                             toDouble(row, EColumnIndex.VB_v_RdsyZT_8),
                             toDouble(row, EColumnIndex.VB_s_GT_8),
                             0.0,
                             0,
                             0,
                             toDouble(row, EColumnIndex.VB_z_8));
            row8.VB_v_Ed_DiV_v_Rdmax = toDouble(row, EColumnIndex.VB_v_Ed_DiV_v_Rdmax_8);
            // After this line the list holds exactly eight entries.
            this.BoundProofList.Add(row8);
        }

        /// <summary>
        /// Leaves Name, As_Req and BoundProofList null and PositionNumber at 0; the remaining
        /// properties keep their declared or type defaults.
        /// </summary>
        public ExcelPosition()
        {
        }
        public string Name { get; set; }
        /// <summary>
        /// Has no setter, so only the row constructor can set it.
        /// </summary>
        public int PositionNumber { get; }
        public string Concrete { get; set; }
        public double CRdc { get; set; } = 0;
        public List<double> As_Req { get; set; } //0...As_C_stat, 1..As_1-1-875, 2..As_1.875-2.625, 3..As_2.625-3.375,4..As_3.375-4.125,5..As_4.125-4.875,6..As_4.875-5.625,7..As_5.625-6.375,8..As_6.375+
        public double v_Rdc_out { get; set; } = 0;
        public double ls_req { get; set; } = 0;
        public double ua_req { get; set; } = 0;
        public double CRdc_ucrit { get; set; } = 0;
        public double BetaRed_req { get; set; } = 0;
        public double VRdc { get; set; }
        public double VRdmax_u0 { get; set; } = 0;
        public double hA_PenetrationDepth { get; set; } = 0;
        public double u0 { get; set; } = 0;
        public double u0_VRd_max { get; set; } = 0;
        public bool Is_As_necessary { get; set; } = false;
        public double VRdmax { get; set; }
        public double u1 { get; set; }
        public double co { get; set; }
        public double cu { get; set; }
        /// <summary>
        /// Holds a percentage, because the constructor multiplied the cell by 100.
        /// </summary>
        public double roh { get; set; }
        /// <summary>
        /// Holds newtons after the constructor's conversion from MN.
        /// </summary>
        public double VEd { get; set; }
        public double h { get; set; }
        public double d { get; set; }
        public double a { get; set; }
        public double b { get; set; }
        public double c { get; set; }
        public double e { get; set; }
        public double BetaFactor { get; set; }
        /// <summary>
        /// Either 0 or the marker -1 when filled by the row constructor.
        /// </summary>
        public double AsC { get; set; } = 0;
        public bool Erdbeben { get; set; } = false;
        public double V_min { get; set; } = 0;
        //Bewehrung Momente
        public double MinRhoMomentsX { get; set; }
        public double MinRhoMomentsY { get; set; }
        public double MinRhoMoments { get; set; }
        public IList<IBondProofValues> BoundProofList { get; set; }
        public double l_sw_BondProof { get; set; }

        /// <summary>
        /// Matches the key as an exact, case-sensitive string. Ratio-like keys get a fixed tiny
        /// delta, while force, area and length keys get one ten-thousandth of the given value. Any
        /// unknown key falls back to 0.1.
        /// </summary>
        public double getDelta(string propertyName, double value)
        {
            switch (propertyName)
            {
                case "BetaFak":
                case "BetaRed":
                case "BETA_red_erfls":
                case "MinRhoMomentsX":
                case "MinRhoMomentsY":
                    return 0.000001;
                case "MinRhoMoments":
                    return 0.00001;
                case "IVRdC11":
                case "VRdc_AA":
                case "IVRdMaxHDB":
                case "VRd_max_HDB":
                case "u1":
                case "IVRdCt":
                case "VRd_ct":
                case "VRdmax":
                case "VEd_AA":
                case "VRdc":
                case "VRdmax_u0":
                case "v_Rdc_out":
                case "V_min":
                    // For example, a value of 500000 gives 50; a negative value gives a negative
                    // result here.
                    return value * 0.0001;
                case "ACrit1":
                case "Acrit":
                    return value * 0.0001;
                case "AsReq":
                case "AsC":
                    // The absolute value keeps the delta positive for the -1 marker, so -1 gives
                    // 0.0001.
                    return Math.Abs(value) * 0.0001;
                case "dui":
                    return 0.2;
                case "roh":
                    return 0.0000001;
                case "CRdc_ucrit":
                    return 0.0001;
                default:
                    return 0.1;
            }
        }

        /// <summary>
        /// Gives range labels only for "AsReq" with indexes 0 to 8, matching the As_Req order. Any
        /// other property or index returns the index as plain digits.
        /// </summary>
        public string IndexName(string propertyName, int index)
        {
            if (propertyName == "AsReq")
            {
                switch (index)
                {
                    case 0: return "A_s,C,stat.";
                    case 1: return "1,125-1,875";
                    case 2: return "1,875-2,625";
                    case 3: return "2,625-3,375";
                    case 4: return "3,375-4,125";
                    case 5: return "4,125-4,875";
                    case 6: return "4,875-5,625";
                    case 7: return "5,625-6,375";
                    case 8: return "6,375-7,125";
                    default: return index.ToString();
                }
            }
            return index.ToString();
        }


        /// <summary>
        /// The enum value is used directly as the zero-based column position in the row.
        /// </summary>
        private double toDouble(DataRow row, EColumnIndex index)
        {
            return toDouble(row, (int)index);
        }
        /// <summary>
        /// Returns 0 for DBNull, for text that does not parse and for any exception. An
        /// out-of-range column therefore also reads as 0.
        /// </summary>
        private double toDouble(DataRow row, int index)
        {
            try
            {
                double k;
                // Parsing uses the current culture and NumberStyles.Float, which does not allow
                // group separators, so "1,5" reads as 1.5 under a German culture but fails and
                // yields 0 under en-US.
                if (row[index].GetType() != typeof(System.DBNull) && double.TryParse(row[index].ToString(), NumberStyles.Float, CultureInfo.CurrentCulture.NumberFormat, out k))
                {
                    return k;
                }
            }
            catch (Exception) { }
            return 0;
        }
        private int toInt(DataRow row, EColumnIndex index)
        {
            return toInt(row, (int)index);
        }
        private int toInt(DataRow row, int index)
        {
            int k;
            if (int.TryParse(row[index].ToString(), NumberStyles.Integer, CultureInfo.CurrentCulture.NumberFormat, out k))
            {
                return k;
            }

            return 0;
        }
    }
}
