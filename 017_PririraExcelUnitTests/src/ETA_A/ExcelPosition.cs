using SellaVia.Math;
using SellaVia.Measurement;
using ProFi.Contracts;
using System;
using System.Collections.Generic;
using System.Data;

namespace Pririra.ExcelUnitTests.ETA_A
{
    /// <summary>
    /// Dieses Objekt stellt ein Bemessungsfall in der Excelliste dar
    /// </summary>
    public class ExcelPosition
    {
        public ExcelPosition(int excelRowId, DataRow row)
        {
            // Column 1 must hold text: the direct cast throws for a DBNull or numeric cell, and
            // the position number below is taken from this name.
            Name = (string)(row[1]);
            // Takes the first run of one to four digits in the name, e.g. "Pos 12a" gives 12 and
            // "A1234567" gives 1234. A name with no digit gives an empty match, and
            // Convert.ToInt16 throws on that.
            PositionNumber = Convert.ToInt16(System.Text.RegularExpressions.Regex.Match(Name, @"\d\d?\d?\d?").Value);
            // The ratio is scaled by 100, so a cell value of 0.0125 becomes 1.25.
            roh = toDouble(row, EColumnIndex.rho_l) * 100;
            // Blanks are removed so that "C 30/37" and "C30/37" compare equal. Like the name,
            // column 12 must hold text or the cast throws.
            Concrete = ((string)row[12]).Replace(" ", "");
            h = toDouble(row, EColumnIndex.h);
            d = toDouble(row, EColumnIndex.d_m);
            hA_PenetrationDepth = toDouble(row, EColumnIndex.h_a);
            // The case column decides how a and b are filled. Case 8 copies column b into both.
            // Case 9 reads the two columns crosswise. Any other value, including 0 from an
            // unparsable cell, reads them directly.
            switch (toInt(row, EColumnIndex.Fall))
            {
                case 8:
                    a = toDouble(row, EColumnIndex.b);
                    b = a;
                    break;
                case 9:
                    a = toDouble(row, EColumnIndex.b);
                    b = toDouble(row, EColumnIndex.a);
                    break;
                default:
                    a = toDouble(row, EColumnIndex.a);
                    b = toDouble(row, EColumnIndex.b);
                    break;
            }
            // a_r and b_r are stored as c and e.
            c = toDouble(row, EColumnIndex.a_r);
            e = toDouble(row, EColumnIndex.b_r);
            u0 = toDouble(row, EColumnIndex.u_0);
            u0_VRd_max = toDouble(row, EColumnIndex.u0_VRd_max);
            co = toDouble(row, EColumnIndex.c_nom_o);
            cu = toDouble(row, EColumnIndex.c_nom_u);
            // The cell holds MN. The library converts it to N, so 0.85 MN becomes 850000 N. VRdc,
            // VRdmax and VRdmax_u0 below use the same conversion.
            VEd = MeasurementBase<Pointload, MeasurementUnit<Pointload>>.Convert(toDouble(row, EColumnIndex.V_Ed), Pointload.MN, Pointload.N);
            BetaRed_req = toDouble(row, EColumnIndex.beta_red);
            BetaFactor = toDouble(row, EColumnIndex.beta);
            u1 = toDouble(row, EColumnIndex.u_1);
            VRdc = MeasurementBase<Pointload, MeasurementUnit<Pointload>>.Convert(toDouble(row, EColumnIndex.V_Rdc_Div_1_A_crit_A_F), Pointload.MN, Pointload.N);
            VRdmax = MeasurementBase<Pointload, MeasurementUnit<Pointload>>.Convert(toDouble(row, EColumnIndex.V_Rd_max), Pointload.MN, Pointload.N);
            VRdmax_u0 = MeasurementBase<Pointload, MeasurementUnit<Pointload>>.Convert(toDouble(row, EColumnIndex.V_Rd_max_u0), Pointload.MN, Pointload.N);
            // Column 83 counts as "reinforcement needed" when it equals "Ja!" (case-insensitive)
            // or contains "Kein Nachweis möglich". The single | evaluates both tests, with no
            // short-circuit.
            Is_As_necessary = (string.Equals("Ja!", System.Convert.ToString(row[83]), StringComparison.CurrentCultureIgnoreCase) | row[83].ToString().Contains("Kein Nachweis möglich"));
            // AsC is set only here. These texts make it -1, and every other row keeps the default
            // 0. The contains checks are case-sensitive and match anywhere in the cell, so an
            // error text such as "#DIV/0!" also yields -1.
            if (row[83].ToString().Contains("Kein Nachweis möglich") | row[83].ToString().Contains("Nein") | row[83].ToString().Contains("#DIV"))
            {
                AsC = -1;
            }
            // Scales by the plain factor 1E6 and does not use the measurement conversion used for
            // the other forces.
            V_min = toDouble(row, EColumnIndex.V_min) * 1E6; //von MN in N konvertiert
            CRdc = toDouble(row, EColumnIndex.C_Rd_c);
            // Case-sensitive substring test on column 9. "ja" anywhere in the text sets the flag,
            // but "Ja" alone does not.
            Erdbeben = row[9].ToString().Contains("ja");
            // Holds exactly nine values in a fixed order. Index 0 is the static value and 1 to 8
            // are the ranges. IndexName labels them by the same indices, so both must change
            // together.
            As_Req = new List<double>();
            As_Req.Add(toDouble(row, EColumnIndex.A_s_C_stat));
            As_Req.Add(toDouble(row, EColumnIndex.As_1dot125_1dot875));
            As_Req.Add(toDouble(row, EColumnIndex.As_1dot875_2dot625));
            As_Req.Add(toDouble(row, EColumnIndex.As_2dot625_3dot375));
            As_Req.Add(toDouble(row, EColumnIndex.As_3dot375_4dot125));
            As_Req.Add(toDouble(row, EColumnIndex.As_4dot125_4dot875));
            As_Req.Add(toDouble(row, EColumnIndex.As_4dot875_5dot625));
            As_Req.Add(toDouble(row, EColumnIndex.As_5dot625_6dot375));
            As_Req.Add(toDouble(row, EColumnIndex.As_6dot3757dot125));
            v_Rdc_out = toDouble(row, EColumnIndex.v_Rdc_out);
            ls_req = toDouble(row, EColumnIndex.l_sw);
            ua_req = toDouble(row, EColumnIndex.u_out);
            // After scaling to percent, the value is passed through MathPlus.RoundUp with 4. The Y
            // value is treated the same way, while MinRhoMoments on the next line is scaled but
            // not rounded.
            MinRhoMomentsX = MathPlus.RoundUp(toDouble(row, EColumnIndex.min_rho_x) * 100, 4);
            MinRhoMomentsY = MathPlus.RoundUp(toDouble(row, EColumnIndex.min_rho_y) * 100, 4);
            MinRhoMoments = toDouble(row, EColumnIndex.min_rho) * 100;
            // Reads the same column as CRdc, so both properties always hold the same value.
            CRdc_ucrit = toDouble(row, EColumnIndex.C_Rd_c);
            l_sw_BondProof = toDouble(row, EColumnIndex.l_sw_Verbund);
            //BoundProameters
            BoundProofList = new List<IBondProofValues>();
            // First of eight bond-proof entries. Each one takes its own numbered columns for l_u,
            // u, A_u, v_Ed, v_RdsyFDBII, v_RdsyZT, s_GT and z. All eight share VB_v_Rdmax,
            // VB_v_Rdc and VB_v_RdsyMT, and the remaining positional arguments are fixed at 0.
            var values1 = new ExcelBondProofValues(toDouble(row, EColumnIndex.VB_l_u_1),
                                                   0,
                                                   toDouble(row, EColumnIndex.VB_u_1),
                                                   0,
                                                   0,
                                                   toDouble(row, EColumnIndex.VB_A_u_1),
                                                   0,
                                                   toDouble(row, EColumnIndex.VB_v_Ed_1),
                                                   0,
                                                   toDouble(row, EColumnIndex.VB_v_Rdmax),
                                                   toDouble(row, EColumnIndex.VB_v_Rdc),
                                                   toDouble(row, EColumnIndex.VB_v_RdsyFDBII_1),
                                                   toDouble(row, EColumnIndex.VB_v_RdsyMT),
                                                   0,
                                                   toDouble(row, EColumnIndex.VB_v_RdsyZT_1),
						toDouble(row, EColumnIndex.VB_s_GT_1), 0, 0, 0, toDouble(row, EColumnIndex.VB_z_1));
            // The ratio is not a constructor argument, so it is assigned after construction from
            // its own numbered column.
            values1.VB_v_Ed_DiV_v_Rdmax = toDouble(row,EColumnIndex.VB_v_Ed_DiV_v_Rdmax_1);
            // List order is 1 to 8 as added, and a consumer indexing BoundProofList relies on it.
            BoundProofList.Add(values1);

            // Second entry: same argument layout, built from the _2 columns.
            var values2 = new ExcelBondProofValues(toDouble(row, EColumnIndex.VB_l_u_2),
                                                   0,
                                                   toDouble(row, EColumnIndex.VB_u_2),
                                                   0,
                                                   0,
                                                   toDouble(row, EColumnIndex.VB_A_u_2),
                                                   0,
                                                   toDouble(row, EColumnIndex.VB_v_Ed_2),
                                                   0,
                                                   toDouble(row, EColumnIndex.VB_v_Rdmax),
                                                   toDouble(row, EColumnIndex.VB_v_Rdc),
                                                   toDouble(row, EColumnIndex.VB_v_RdsyFDBII_2),
                                                   toDouble(row, EColumnIndex.VB_v_RdsyMT),
                                                   0,
                                                   toDouble(row, EColumnIndex.VB_v_RdsyZT_2),
						toDouble(row, EColumnIndex.VB_s_GT_2), 0, 0, 0, toDouble(row, EColumnIndex.VB_z_2));
            values2.VB_v_Ed_DiV_v_Rdmax = toDouble(row,EColumnIndex.VB_v_Ed_DiV_v_Rdmax_2);
            BoundProofList.Add(values2);

            // Third entry, from the _3 columns.
            var values3 = new ExcelBondProofValues(toDouble(row, EColumnIndex.VB_l_u_3),
                                                   0,
                                                   toDouble(row, EColumnIndex.VB_u_3),
                                                   0,
                                                   0,
                                                   toDouble(row, EColumnIndex.VB_A_u_3),
                                                   0,
                                                   toDouble(row, EColumnIndex.VB_v_Ed_3),
                                                   0,
                                                   toDouble(row, EColumnIndex.VB_v_Rdmax),
                                                   toDouble(row, EColumnIndex.VB_v_Rdc),
                                                   toDouble(row, EColumnIndex.VB_v_RdsyFDBII_3),
                                                   toDouble(row, EColumnIndex.VB_v_RdsyMT),
                                                   0,
                                                   toDouble(row, EColumnIndex.VB_v_RdsyZT_3),
						toDouble(row, EColumnIndex.VB_s_GT_3), 0, 0, 0, toDouble(row, EColumnIndex.VB_z_3));
            values3.VB_v_Ed_DiV_v_Rdmax = toDouble(row,EColumnIndex.VB_v_Ed_DiV_v_Rdmax_3);
            BoundProofList.Add(values3);

            // Fourth entry, from the _4 columns.
            var values4 = new ExcelBondProofValues(toDouble(row, EColumnIndex.VB_l_u_4),
                                                   0,
                                                   toDouble(row, EColumnIndex.VB_u_4),
                                                   0,
                                                   0,
                                                   toDouble(row, EColumnIndex.VB_A_u_4),
                                                   0,
                                                   toDouble(row, EColumnIndex.VB_v_Ed_4),
                                                   0,
                                                   toDouble(row, EColumnIndex.VB_v_Rdmax),
                                                   toDouble(row, EColumnIndex.VB_v_Rdc),
                                                   toDouble(row, EColumnIndex.VB_v_RdsyFDBII_4),
                                                   toDouble(row, EColumnIndex.VB_v_RdsyMT),
                                                   0,
                                                   toDouble(row, EColumnIndex.VB_v_RdsyZT_4),
					toDouble(row, EColumnIndex.VB_s_GT_4), 0, 0, 0, toDouble(row, EColumnIndex.VB_z_4));
            values4.VB_v_Ed_DiV_v_Rdmax = toDouble(row,EColumnIndex.VB_v_Ed_DiV_v_Rdmax_4);
            BoundProofList.Add(values4);

            // Fifth entry, from the _5 columns.
            var values5 = new ExcelBondProofValues(toDouble(row, EColumnIndex.VB_l_u_5),
                                                   0,
                                                   toDouble(row, EColumnIndex.VB_u_5),
                                                   0,
                                                   0,
                                                   toDouble(row, EColumnIndex.VB_A_u_5),
                                                   0,
                                                   toDouble(row, EColumnIndex.VB_v_Ed_5),
                                                   0,
                                                   toDouble(row, EColumnIndex.VB_v_Rdmax),
                                                   toDouble(row, EColumnIndex.VB_v_Rdc),
                                                   toDouble(row, EColumnIndex.VB_v_RdsyFDBII_5),
                                                   toDouble(row, EColumnIndex.VB_v_RdsyMT),
                                                   0,
                                                   toDouble(row, EColumnIndex.VB_v_RdsyZT_5),
					toDouble(row, EColumnIndex.VB_s_GT_5), 0, 0, 0, toDouble(row, EColumnIndex.VB_z_5));
            values5.VB_v_Ed_DiV_v_Rdmax = toDouble(row,EColumnIndex.VB_v_Ed_DiV_v_Rdmax_5);
            BoundProofList.Add(values5);

            // Sixth entry, from the _6 columns.
            var values6 = new ExcelBondProofValues(toDouble(row, EColumnIndex.VB_l_u_6),
                                                   0,
                                                   toDouble(row, EColumnIndex.VB_u_6),
                                                   0,
                                                   0,
                                                   toDouble(row, EColumnIndex.VB_A_u_6),
                                                   0,
                                                   toDouble(row, EColumnIndex.VB_v_Ed_6),
                                                   0,
                                                   toDouble(row, EColumnIndex.VB_v_Rdmax),
                                                   toDouble(row, EColumnIndex.VB_v_Rdc),
                                                   toDouble(row, EColumnIndex.VB_v_RdsyFDBII_6),
                                                   toDouble(row, EColumnIndex.VB_v_RdsyMT),
                                                   0,
                                                   toDouble(row, EColumnIndex.VB_v_RdsyZT_6),
					toDouble(row, EColumnIndex.VB_s_GT_6), 0, 0, 0, toDouble(row, EColumnIndex.VB_z_6));
            values6.VB_v_Ed_DiV_v_Rdmax = toDouble(row,EColumnIndex.VB_v_Ed_DiV_v_Rdmax_6);
            BoundProofList.Add(values6);

            // Seventh entry, from the _7 columns.
            var values7 = new ExcelBondProofValues(toDouble(row, EColumnIndex.VB_l_u_7),
                                                   0,
                                                   toDouble(row, EColumnIndex.VB_u_7),
                                                   0,
                                                   0,
                                                   toDouble(row, EColumnIndex.VB_A_u_7),
                                                   0,
                                                   toDouble(row, EColumnIndex.VB_v_Ed_7),
                                                   0,
                                                   toDouble(row, EColumnIndex.VB_v_Rdmax),
                                                   toDouble(row, EColumnIndex.VB_v_Rdc),
                                                   toDouble(row, EColumnIndex.VB_v_RdsyFDBII_7),
                                                   toDouble(row, EColumnIndex.VB_v_RdsyMT),
                                                   0,
                                                   toDouble(row, EColumnIndex.VB_v_RdsyZT_7),
					toDouble(row, EColumnIndex.VB_s_GT_7), 0, 0, 0, toDouble(row, EColumnIndex.VB_z_7));
            values7.VB_v_Ed_DiV_v_Rdmax = toDouble(row,EColumnIndex.VB_v_Ed_DiV_v_Rdmax_7);
            BoundProofList.Add(values7);

            // Eighth and last entry, from the _8 columns. After it BoundProofList holds eight
            // items.
            var values8 = new ExcelBondProofValues(toDouble(row, EColumnIndex.VB_l_u_8),
                                                   0,
                                                   toDouble(row, EColumnIndex.VB_u_8),
                                                   0,
                                                   0,
                                                   toDouble(row, EColumnIndex.VB_A_u_8),
                                                   0,
                                                   toDouble(row, EColumnIndex.VB_v_Ed_8),
                                                   0,
                                                   toDouble(row, EColumnIndex.VB_v_Rdmax),
                                                   toDouble(row, EColumnIndex.VB_v_Rdc),
                                                   toDouble(row, EColumnIndex.VB_v_RdsyFDBII_8),
                                                   toDouble(row, EColumnIndex.VB_v_RdsyMT),
                                                   0,
                                                   toDouble(row, EColumnIndex.VB_v_RdsyZT_8),
					toDouble(row, EColumnIndex.VB_s_GT_8), 0, 0, 0, toDouble(row, EColumnIndex.VB_z_8));
            values8.VB_v_Ed_DiV_v_Rdmax = toDouble(row,EColumnIndex.VB_v_Ed_DiV_v_Rdmax_8);
            BoundProofList.Add(values8);
        }

        #region Eigenschaften

        public string Name { get; set; }
        /// <summary>
        /// Get-only: set once in the constructor from the digits in Name.
        /// </summary>
        public int PositionNumber { get; }
        public string Concrete { get; set; }
        public double CRdc { get; set; }
        public List<double> As_Req { get; set; }
        public double v_Rdc_out { get; set; }
        public double ls_req { get; set; }
        public double ua_req { get; set; }
        public double CRdc_ucrit { get; set; }
        public double BetaRed_req { get; set; }
        public double VRdc { get; set; }
        public double VRdmax_u0 { get; set; }
        public double hA_PenetrationDepth { get; set; }
        public double u0 { get; set; }
        public double u0_VRd_max { get; set; }
        public bool Is_As_necessary { get; set; }
        public double VRdmax { get; set; }
        public double u1 { get; set; }
        public double co { get; set; }
        public double cu { get; set; }
        /// <summary>
        /// Percent value: the cell ratio times 100.
        /// </summary>
        public double roh { get; set; }
        public double VEd { get; set; }
        public double h { get; set; }
        public double d { get; set; }
        public double a { get; set; }
        public double b { get; set; }
        public double c { get; set; }
        public double e { get; set; }
        public double BetaFactor { get; set; }
        /// <summary>
        /// Only ever -1 (no proof possible, "Nein" or a division error) or 0, never a value read
        /// from a cell.
        /// </summary>
        public double AsC { get; set; }
        public bool Erdbeben { get; set; }
        /// <summary>
        /// In N, converted from the MN cell by the factor 1E6.
        /// </summary>
        public double V_min { get; set; }
        public double MinRhoMomentsX { get; set; }
        public double MinRhoMomentsY { get; set; }
        public double MinRhoMoments { get; set; }


        #endregion Eigenschaften

        /// <summary>
        /// Returns the allowed absolute difference for the given name. Values are either a fixed
        /// small constant or a fraction of the passed value, and any unlisted name falls through to
        /// 0.1. The names are plain strings, so a misspelt one silently gets 0.1.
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
                    // Fixed tolerance for dimensionless factors and reinforcement ratios,
                    // independent of magnitude.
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
                    // Relative tolerance of 1e-4, e.g. 500000 N gives 50. The result keeps the
                    // sign of value, so a negative value yields a negative number.
                    return value * 0.0001;

                case "ACrit1":
                case "Acrit":
                    return value * 0.0001;

                case "AsReq":
                case "AsC":
                    // Math.Abs keeps the tolerance positive for negative inputs, e.g. AsC = -1
                    // gives 0.0001.
                    return Math.Abs(value) * 0.0001;

                case "dui":
                    // Absolute 0.2, not scaled by value.
                    return 0.2;

                case "roh":
                    // Fixed tolerance, tighter than the 1e-6 used for the other ratios.
                    return 0.0000001;

                case "CRdc_ucrit":
                    return 0.0001;
            }

            // Fallback for every name not matched above.
            return 0.1;
        }

        /// <summary>
        /// Gives a readable label for an element of a list property. Only "AsReq" has named labels,
        /// with ranges written with a decimal comma. Any other name, and any index outside 0 to 8,
        /// returns the index as text.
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
                    // An index past the nine labelled As_Req entries, e.g. 9, falls back to "9".
                    default: return index.ToString();
                }
            }

            return index.ToString();
        }

        private double toDouble(DataRow row, EColumnIndex index)
        {
            // The enum value is used directly as the zero-based column number.
            return toDouble(row, (int)index);
        }

        /// <summary>
        /// Parses the cell's text with the current culture. ToString on a boxed double also uses
        /// that culture, so numeric cells parse back to the same value. Text cells depend on the
        /// culture, e.g. "1,5" parses as 1.5 under a German culture but fails under en-US, because
        /// Float does not allow a group separator.
        /// </summary>
        private double toDouble(DataRow row, int index)
        {
            try
            {
                // DBNull is rejected before parsing, and a failed parse also falls to 0.
                if (row[index].GetType() != typeof(System.DBNull) && double.TryParse(row[index].ToString(), System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.CurrentCulture.NumberFormat, out double result))
                {
                    return result;
                }
            }
            catch (Exception)
            {
            }

            return 0;
        }

        private int toInt(DataRow row, EColumnIndex index)
        {
            return toInt(row, (int)index);
        }

        /// <summary>
        /// Has no DBNull test or try/catch. DBNull turns into an empty string that fails to parse
        /// and gives 0, but a column index beyond the row throws. A cell holding 8.0 gives the text
        /// "8" and parses, while 8.5 fails and gives 0.
        /// </summary>
        private int toInt(DataRow row, int index)
        {
            if (int.TryParse(row[index].ToString(), System.Globalization.NumberStyles.Integer, System.Globalization.CultureInfo.CurrentCulture.NumberFormat, out int result))
            {
                return result;
            }
            return 0;
        }

        /// <summary>
        /// Filled with eight entries in column-group order by the constructor.
        /// </summary>
        public IList<IBondProofValues> BoundProofList { get; set; }
        public double l_sw_BondProof { get; set; }
    }
}
