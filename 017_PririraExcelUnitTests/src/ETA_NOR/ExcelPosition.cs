using SellaVia.Common;
using SellaVia.Math;
using SellaVia.Measurement;
using ProFi.Contracts;
using System;
using System.Collections.Generic;
using System.Data;
using System.Globalization;
using System.Text.RegularExpressions;

#pragma warning disable

namespace Pririra.ExcelUnitTests.ETA_NOR
{
    public class ExcelPosition
    {
        #region Konstruktor
        public ExcelPosition(int excelRowId, DataRow row)
        {
            // The cast throws InvalidCastException if column 1 is not a string cell, for example
            // DBNull for an empty cell.
            Name = (string)row[1];
            // Takes the first run of one to four digits in Name, so "Pos 12a" gives 12 and
            // "P12345" gives 1234. A name with no digit gives an empty string, which
            // Convert.ToInt16 rejects with a FormatException. Four digits at most keep the value
            // within short range.
            PositionNumber = Convert.ToInt16(Regex.Match(Name, @"\d\d?\d?\d?").Value);
            // The cell ratio is scaled by 100, so 0.0125 becomes 1.25, and an empty cell stays 0.
            roh = toDouble(row, EColumnIndex.rho_l) * 100.0;
            // Spaces are removed, so "C 30/37" becomes "C30/37". The same cast rule as Name
            // applies.
            Concrete = ((string)row[12]).Replace(" ","");
            h = toDouble(row, EColumnIndex.h);
            d = toDouble(row, EColumnIndex.d_m);
            hA_PenetrationDepth = toDouble(row, EColumnIndex.h_a);
            // toInt yields 0 for an empty or non-integer cell, and 0 lands in the default branch.
            switch (toInt(row, EColumnIndex.Fall))
            {
                // Only the b column is read, and its value is used for both a and b.
                case 8:
                    a = toDouble(row, EColumnIndex.b);
                    b = a;
                    break;
                // The two columns are taken crosswise: a comes from the b column and b from the a
                // column.
                case 9:
                    a = toDouble(row, EColumnIndex.b);
                    b = toDouble(row, EColumnIndex.a);
                    break;
                default:
                    a = toDouble(row, EColumnIndex.a);
                    b = toDouble(row, EColumnIndex.b);
                    break;
            }
            c = toDouble(row, EColumnIndex.a_r);
            e = toDouble(row, EColumnIndex.b_r);
            u0 = toDouble(row, EColumnIndex.u_0);
            u0_VRd_max = toDouble(row, EColumnIndex.u0_VRd_max);
            co = toDouble(row, EColumnIndex.c_nom_o);
            cu = toDouble(row, EColumnIndex.c_nom_u);
            // Converted from MN to N through the measurement library. VRdc, VRdmax and VRdmax_u0
            // below get the same conversion.
            VEd = MeasurementBase<Pointload, MeasurementUnit<Pointload>>.Convert(toDouble(row, EColumnIndex.V_Ed), Pointload.MN, Pointload.N);
            BetaRed_req = toDouble(row, EColumnIndex.beta_red);
            BetaFactor = toDouble(row, EColumnIndex.beta);
            u1 = toDouble(row, EColumnIndex.u_1);
            VRdc = MeasurementBase<Pointload, MeasurementUnit<Pointload>>.Convert(toDouble(row, EColumnIndex.V_Rdc_Div_1_A_crit_A_F), Pointload.MN, Pointload.N);
            VRdmax = MeasurementBase<Pointload, MeasurementUnit<Pointload>>.Convert(toDouble(row, EColumnIndex.V_Rd_max), Pointload.MN, Pointload.N);
            VRdmax_u0 = MeasurementBase<Pointload, MeasurementUnit<Pointload>>.Convert(toDouble(row, EColumnIndex.V_Rd_max_u0), Pointload.MN, Pointload.N);
            // True when column 83 equals "Ja!" (ignoring case under the current culture) or
            // contains "Kein Nachweis möglich". An empty cell gives an empty string and so false.
            // Both operands of the non-short-circuit | are always evaluated.
            Is_As_necessary = string.Equals("Ja!", Convert.ToString(row[83]), StringComparison.CurrentCultureIgnoreCase) | row[83].ToString().Contains("Kein Nachweis möglich");
            // The constructor sets AsC only here. Rows whose column 83 holds any of the three
            // texts get -1, and all other rows keep the default 0.
            if ((row[83].ToString().Contains("Kein Nachweis möglich") | row[83].ToString().Contains("Nein") | row[83].ToString().Contains("#DIV")))
            {
                AsC = -1;
            }
            // Scaled by 1e6 directly rather than through the unit converter, so 0.35 becomes
            // 350000.
            V_min = toDouble(row, EColumnIndex.V_min) * 1e6;
            CRdc = toDouble(row, EColumnIndex.C_Rd_c);
            // A case-sensitive substring test, so only a lowercase "ja" somewhere in column 9 sets
            // the flag; "Ja" leaves it false.
            Erdbeben = row[9].ToString().Contains("ja");
            // Nine entries in fixed order: index 0 from the stat column, then eight band columns.
            // IndexName maps these same indices to labels, so the order here must stay in step
            // with it.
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
            // X and Y are scaled by 100 and passed to MathPlus.RoundUp with 4, while MinRhoMoments
            // below is only scaled.
            MinRhoMomentsX = MathPlus.RoundUp(toDouble(row, EColumnIndex.min_rho_x) * 100.0, 4);
            MinRhoMomentsY = MathPlus.RoundUp(toDouble(row, EColumnIndex.min_rho_y) * 100.0, 4);
            MinRhoMoments = toDouble(row, EColumnIndex.min_rho) * 100.0;
            // Reads the same C_Rd_c column as CRdc, so both properties start equal. getDelta still
            // gives them different tolerances: 1E-4 for CRdc_ucrit and the 0.1 fallback for CRdc.
            CRdc_ucrit = toDouble(row, EColumnIndex.C_Rd_c);
            l_sw_BondProof = toDouble(row, EColumnIndex.l_sw_Verbund);

            // Filled with eight entries, v1 to v8, in that order. Each entry reads its own
            // numbered column group, while the VB_v_Rdmax, VB_v_Rdc and VB_v_RdsyMT columns are
            // shared by all eight. The literal zeros fill constructor slots that no column feeds.
            BoundProofList = new List<IBondProofValues>();

            #region build bond proof list

            ExcelBondProofValues v1 = new ExcelBondProofValues(
                toDouble(row, EColumnIndex.VB_l_u_1),
                0,
                toDouble(row, EColumnIndex.VB_u_1),
                0, 0,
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
                toDouble(row, EColumnIndex.VB_s_GT_1),
                0, 0, 0,
                toDouble(row, EColumnIndex.VB_z_1));
            // Assigned after construction rather than passed to the constructor; v2 to v8 get the
            // same treatment from their own numbered columns.
            v1.VB_v_Ed_DiV_v_Rdmax = toDouble(row, EColumnIndex.VB_v_Ed_DiV_v_Rdmax_1);
            BoundProofList.Add(v1);

            ExcelBondProofValues v2 = new ExcelBondProofValues(
                toDouble(row, EColumnIndex.VB_l_u_2),
                0,
                toDouble(row, EColumnIndex.VB_u_2),
                0, 0,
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
                toDouble(row, EColumnIndex.VB_s_GT_2),
                0, 0, 0,
                toDouble(row, EColumnIndex.VB_z_2));
            v2.VB_v_Ed_DiV_v_Rdmax = toDouble(row, EColumnIndex.VB_v_Ed_DiV_v_Rdmax_2);
            BoundProofList.Add(v2);

            ExcelBondProofValues v3 = new ExcelBondProofValues(
                toDouble(row, EColumnIndex.VB_l_u_3),
                0,
                toDouble(row, EColumnIndex.VB_u_3),
                0, 0,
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
                toDouble(row, EColumnIndex.VB_s_GT_3),
                0, 0, 0,
                toDouble(row, EColumnIndex.VB_z_3));
            v3.VB_v_Ed_DiV_v_Rdmax = toDouble(row, EColumnIndex.VB_v_Ed_DiV_v_Rdmax_3);
            BoundProofList.Add(v3);

            ExcelBondProofValues v4 = new ExcelBondProofValues(
                toDouble(row, EColumnIndex.VB_l_u_4),
                0,
                toDouble(row, EColumnIndex.VB_u_4),
                0, 0,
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
                toDouble(row, EColumnIndex.VB_s_GT_4),
                0, 0, 0,
                toDouble(row, EColumnIndex.VB_z_4));
            v4.VB_v_Ed_DiV_v_Rdmax = toDouble(row, EColumnIndex.VB_v_Ed_DiV_v_Rdmax_4);
            BoundProofList.Add(v4);

            ExcelBondProofValues v5 = new ExcelBondProofValues(
                toDouble(row, EColumnIndex.VB_l_u_5),
                0,
                toDouble(row, EColumnIndex.VB_u_5),
                0, 0,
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
                toDouble(row, EColumnIndex.VB_s_GT_5),
                0, 0, 0,
                toDouble(row, EColumnIndex.VB_z_5));
            v5.VB_v_Ed_DiV_v_Rdmax = toDouble(row, EColumnIndex.VB_v_Ed_DiV_v_Rdmax_5);
            BoundProofList.Add(v5);

            ExcelBondProofValues v6 = new ExcelBondProofValues(
                toDouble(row, EColumnIndex.VB_l_u_6),
                0,
                toDouble(row, EColumnIndex.VB_u_6),
                0, 0,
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
                toDouble(row, EColumnIndex.VB_s_GT_6),
                0, 0, 0,
                toDouble(row, EColumnIndex.VB_z_6));
            v6.VB_v_Ed_DiV_v_Rdmax = toDouble(row, EColumnIndex.VB_v_Ed_DiV_v_Rdmax_6);
            BoundProofList.Add(v6);

            ExcelBondProofValues v7 = new ExcelBondProofValues(
                toDouble(row, EColumnIndex.VB_l_u_7),
                0,
                toDouble(row, EColumnIndex.VB_u_7),
                0, 0,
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
                toDouble(row, EColumnIndex.VB_s_GT_7),
                0, 0, 0,
                toDouble(row, EColumnIndex.VB_z_7));
            v7.VB_v_Ed_DiV_v_Rdmax = toDouble(row, EColumnIndex.VB_v_Ed_DiV_v_Rdmax_7);
            BoundProofList.Add(v7);

            ExcelBondProofValues v8 = new ExcelBondProofValues(
                toDouble(row, EColumnIndex.VB_l_u_8),
                0,
                toDouble(row, EColumnIndex.VB_u_8),
                0, 0,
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
                toDouble(row, EColumnIndex.VB_s_GT_8),
                0, 0, 0,
                toDouble(row, EColumnIndex.VB_z_8));
            v8.VB_v_Ed_DiV_v_Rdmax = toDouble(row, EColumnIndex.VB_v_Ed_DiV_v_Rdmax_8);
            BoundProofList.Add(v8);

            #endregion

        }
        #endregion

        #region Eigenschaften

        public string Name { get; set; }
        /// <summary>
        /// Get-only, so only the constructor can set it; every other property has a public setter.
        /// </summary>
        public int PositionNumber { get; }
        public string Concrete { get; set; }
        public double CRdc { get; set; }
        /// <summary>
        /// Index 0 holds the stat value, and indices 1 to 8 hold the band values in the order the
        /// constructor adds them.
        /// </summary>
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
        /// -1 when column 83 holds one of the constructor's three texts, otherwise 0.
        /// </summary>
        public double AsC { get; set; }
        public bool Erdbeben { get; set; }
        public double V_min { get; set; }
        public double MinRhoMomentsX { get; set; }
        public double MinRhoMomentsY { get; set; }
        public double MinRhoMoments { get; set; }
        /// <summary>
        /// The constructor fills it with ExcelBondProofValues instances; index 0 is v1.
        /// </summary>
        public IList<IBondProofValues> BoundProofList { get; set; }
        public double l_sw_BondProof { get; set; }



        #endregion

        #region Hilfsmethoden für Tests
        /// <summary>
        /// Returns the allowed absolute difference for the named key. Some keys get a fixed
        /// tolerance, and most others get one ten-thousandth of value, so a VRdc of 500000 allows
        /// 50. For a relative key with value 0 the tolerance is 0, so only an exact match fits.
        /// Keys not listed fall back to 0.1.
        /// </summary>
        public double getDelta(string propertyName, double value)
        {
            switch (propertyName)
            {
                case "BetaFak":
                    return 1E-6;
                case "BetaRed":
                    return 1E-6;
                case "BETA_red_erfls":
                    return 1E-6;
                case "MinRhoMomentsX":
                    return 1E-6;
                case "MinRhoMomentsY":
                    return 1E-6;
                case "MinRhoMoments":
                    return 1E-5;
                case "IVRdC11":
                    return value * 1E-4;
                case "VRdc_AA":
                    return value * 1E-4;
                case "IVRdMaxHDB":
                    return value * 1E-4;
                case "VRd_max_HDB":
                    return value * 1E-4;
                case "u1":
                    return value * 1E-4;
                case "IVRdCt":
                    return value * 1E-4;
                case "VRd_ct":
                    return value * 1E-4;
                case "VRdmax":
                    return value * 1E-4;
                case "VEd_AA":
                    return value * 1E-4;
                case "VRdc":
                    return value * 1E-4;
                case "VRdmax_u0":
                    return value * 1E-4;
                case "v_Rdc_out":
                    return value * 1E-4;
                case "ACrit1":
                    return value * 1E-4;
                case "Acrit":
                    return value * 1E-4;
                case "AsReq":
                    return value * 1E-4;
                case "dui":
                    return 0.2;
                // Math.Abs keeps the tolerance positive, because AsC can be -1 and a negative
                // value would otherwise give a negative tolerance.
                case "AsC":
                    return Math.Abs(value) * 1E-4;
                case "roh":
                    return 1E-7;
                case "V_min":
                    return value * 1E-4;
                case "CRdc_ucrit":
                    return 1E-4;

            }
            // Any key without a case, including CRdc, lands here.
            return 0.1;

        }
        /// <summary>
        /// Gives a label for one element of a list property. Only AsReq has labels, and its indices
        /// 0 to 8 follow the order in which the constructor fills As_Req. Any other key, or an
        /// index outside 0 to 8, returns the index as text, so 9 gives "9".
        /// </summary>
        public string IndexName(string propertyName, int index)
        {
            switch (propertyName)
            {

                case "AsReq":
                    {
                        switch (index)
                        {
                            case 0:
                                return "A_s,C,stat.";
                            case 1:
                                return "1,125-1,875";
                            case 2:
                                return "1,875-2,625";
                            case 3:
                                return "2,625-3,375";
                            case 4:
                                return "3,375-4,125";
                            case 5:
                                return "4,125-4,875";
                            case 6:
                                return "4,875-5,625";
                            case 7:
                                return "5,625-6,375";
                            case 8:
                                return "6,375-7,125";
                            default:
                                return index.ToString();
                        }
                    }
                default:
                    return index.ToString();

            }
        }
        #endregion

        #region Hilfsmethoden
        private double toDouble(DataRow row, EColumnIndex index)
        {
            // Casts the enum to its column number, so both overloads share the parse rules below.
            return toDouble(row, (int)index);
        }
        /// <summary>
        /// Returns 0 when the cell is DBNull, fails to parse, or throws any exception, such as an
        /// index beyond the row's columns. A real 0 and a missing value therefore look the same.
        /// Parsing uses the current culture, so "1,5" reads as 1.5 under a comma-decimal culture.
        /// Under en-US it fails and yields 0, since NumberStyles.Float allows no thousands
        /// separator.
        /// </summary>
        private double toDouble(DataRow row, int index)
        {
            try
            {
                double result;
                if (row[index].GetType() != typeof(DBNull))
                {
                    if (double.TryParse(row[index].ToString(), NumberStyles.Float, CultureInfo.CurrentCulture.NumberFormat, out result)) { return result; }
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
            int result;
            if (int.TryParse(row[index].ToString(), NumberStyles.Integer, CultureInfo.CurrentCulture.NumberFormat, out result))
            { return result; }
            return 0;
        }
        #endregion
    }
}
