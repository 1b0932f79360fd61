using System;
using System.Data;
using System.Globalization;
using System.Text.RegularExpressions;
using SellaVia.Math;
using SellaVia.Measurement;
using ProFi.Contracts;

namespace Pririra.ExcelUnitTests.ETA_D_Earthquake
{
    public class ExcelPosition
    {
        #region Construction

        /// <summary>
        /// Columns 1, 9, 12, 83 and 84 are addressed by number and all others by EColumnIndex, so
        /// both must match the sheet layout.
        /// </summary>
        public ExcelPosition(int excelRowId, DataRow row)
        {
            // Stammdaten
            Name = (string)row[1];
            // Takes the first run of one to four digits in Name, e.g. "Pos 12a" gives "12" and
            // then 12, while "Pos 12345" gives "1234". The conversion needs at least one digit in
            // Name.
            PositionNumber =
                Convert.ToInt16(Regex.Match(Name, @"\d\d?\d?\d?")
                    .Value);

            // The stored value is the cell value times 100, e.g. 0.0125 becomes 1.25.
            roh = toDouble(row, EColumnIndex.rho_l) * 100;
            // The direct cast needs the cell to hold text, because a blank cell holds DBNull and
            // the cast throws. Spaces are removed, so "C 30/37" becomes "C30/37".
            Concrete = ((string)row[12]).Replace(" ", ""); ;

            h = toDouble(row, EColumnIndex.h); 
            d = toDouble(row, EColumnIndex.d_m); 

            // Case 8 copies column b into both a and b, and case 9 swaps the two columns. An
            // unparseable Fall cell gives 0 from toInt and takes the default branch.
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

            c = toDouble(row, EColumnIndex.a_r);
            e = toDouble(row, EColumnIndex.b_r);
            u0 = toDouble(row, EColumnIndex.u_0);

            co = toDouble(row, EColumnIndex.c_nom_o);
            cu = toDouble(row, EColumnIndex.c_nom_u);

            // The cell value is converted with MN as the source unit and N as the target, as VRdc
            // and VRdmax are below.
            VEd = MeasurementBase<Pointload, MeasurementUnit<Pointload>>.Convert(toDouble(row, EColumnIndex.V_Ed_Erdbeben), Pointload.MN, Pointload.N);
            BetaRed_req = toDouble(row, EColumnIndex.beta_red_Erdbeben);
            BetaFactor = toDouble(row, EColumnIndex.beta);

            u1 = toDouble(row, EColumnIndex.u_1_Erdbeben);
            VRdc = MeasurementBase<Pointload, MeasurementUnit<Pointload>>.Convert(toDouble(row, EColumnIndex.V_Rdc_Div_1_A_crit_A_F_Erdbeben), Pointload.MN, Pointload.N);
            VRdmax = MeasurementBase<Pointload, MeasurementUnit<Pointload>>.Convert(toDouble(row, EColumnIndex.V_Rd_max_Erdbeben), Pointload.MN, Pointload.N);
            // A cell equal to "Ja!" in any letter case, or one containing the no-proof text,
            // counts as needed.
            Is_As_necessary = string.Equals("Ja!", Convert.ToString(row[83]), StringComparison.CurrentCultureIgnoreCase) || row[83].ToString().Contains("Kein Nachweis möglich");
            // AsC is never read from a cell. It becomes -1 for these markers and otherwise keeps
            // the default 0.
            if (row[84].ToString().Contains("Kein Nachweis möglich") || row[84].ToString().Contains("Nein") || row[84].ToString().Contains("#DIV"))
            {
                AsC = -1;
            }
            // This is scaled by hand instead of by the unit converter, e.g. 0.35 becomes 350000.
            V_min = toDouble(row, EColumnIndex.V_min) * 1000000.0;
            CRdc = toDouble(row, EColumnIndex.C_Rd_c);
            // The Contains check is case-sensitive, so "Ja" in the cell gives false.
            Erdbeben = row[9].ToString().Contains("ja");

            // The order of the nine entries must match the labels in IndexName: index 0 is the
            // static value and indexes 1 to 8 are the ranges.
            As_Req = new System.Collections.Generic.List<double>();
            As_Req.Add(toDouble(row, EColumnIndex.A_s_C_stat_Erdbeben));
            As_Req.Add(toDouble(row, EColumnIndex.As_1dot125_1dot875_Erdbeben));
            As_Req.Add(toDouble(row, EColumnIndex.As_1dot875_2dot625_Erdbeben));
            As_Req.Add(toDouble(row, EColumnIndex.As_2dot625_3dot375_Erdbeben));
            As_Req.Add(toDouble(row, EColumnIndex.As_3dot375_4dot125_Erdbeben));
            As_Req.Add(toDouble(row, EColumnIndex.As_4dot125_4dot875_Erdbeben));
            As_Req.Add(toDouble(row, EColumnIndex.As_4dot875_5dot625_Erdbeben));
            As_Req.Add(toDouble(row, EColumnIndex.As_5dot625_6dot375_Erdbeben));
            As_Req.Add(toDouble(row, EColumnIndex.As_6dot3757dot125_Erdbeben));

            v_Rdc_out = toDouble(row, EColumnIndex.v_Rdc_out);
            ls_req = toDouble(row, EColumnIndex.l_sw_Erdbeben);
            ua_req = toDouble(row, EColumnIndex.u_out_Erdbeben);

            // The X and Y values are scaled by 100 and then passed to MathPlus.RoundUp with 4.
            // MinRhoMoments is only scaled.
            MinRhoMomentsX = MathPlus.RoundUp(toDouble(row, EColumnIndex.min_rho_x) * 100, 4);
            MinRhoMomentsY = MathPlus.RoundUp(toDouble(row, EColumnIndex.min_rho_y) * 100, 4);
            MinRhoMoments = toDouble(row, EColumnIndex.min_rho) * 100;

            // This reads the same column as CRdc, so both start equal. getDelta still compares
            // them differently: 0.0001 for CRdc_ucrit and the default 0.1 for CRdc.
            CRdc_ucrit = toDouble(row, EColumnIndex.C_Rd_c);

            // Bond Proof
            l_sw_BondProof = toDouble(row, EColumnIndex.l_sw_Verbund);
            // List index i holds the cells with suffix i+1. VB_v_Rdmax, VB_v_Rdc and VB_v_RdsyMT
            // are shared by all eight records, and the other arguments are fixed zeros.
            BoundProofList = new System.Collections.Generic.List<ProFi.Contracts.IBondProofValues>();
            var bp = new ExcelBondProofValues(toDouble(row, EColumnIndex.VB_l_u_1), 0.0, toDouble(row, EColumnIndex.VB_u_1), 0.0, 0.0, toDouble(row, EColumnIndex.VB_A_u_1), 0.0, toDouble(row, EColumnIndex.VB_v_Ed_1), 0.0, toDouble(row, EColumnIndex.VB_v_Rdmax), toDouble(row, EColumnIndex.VB_v_Rdc), toDouble(row, EColumnIndex.VB_v_RdsyFDBII_1), toDouble(row, EColumnIndex.VB_v_RdsyMT), 0.0, toDouble(row, EColumnIndex.VB_v_RdsyZT_1), toDouble(row, EColumnIndex.VB_s_GT_1), 0.0, 0, 0, toDouble(row, EColumnIndex.VB_z_1)) { VB_v_Ed_DiV_v_Rdmax = toDouble(row, EColumnIndex.VB_v_Ed_DiV_v_Rdmax_1) };
            BoundProofList.Add(bp);
            bp = new ExcelBondProofValues(toDouble(row, EColumnIndex.VB_l_u_2), 0.0, toDouble(row, EColumnIndex.VB_u_2), 0.0, 0.0, toDouble(row, EColumnIndex.VB_A_u_2), 0.0, toDouble(row, EColumnIndex.VB_v_Ed_2), 0.0, toDouble(row, EColumnIndex.VB_v_Rdmax), toDouble(row, EColumnIndex.VB_v_Rdc), toDouble(row, EColumnIndex.VB_v_RdsyFDBII_2), toDouble(row, EColumnIndex.VB_v_RdsyMT), 0.0, toDouble(row, EColumnIndex.VB_v_RdsyZT_2), toDouble(row, EColumnIndex.VB_s_GT_2), 0.0, 0, 0, toDouble(row, EColumnIndex.VB_z_2)) { VB_v_Ed_DiV_v_Rdmax = toDouble(row, EColumnIndex.VB_v_Ed_DiV_v_Rdmax_2) };
            BoundProofList.Add(bp);
            bp = new ExcelBondProofValues(toDouble(row, EColumnIndex.VB_l_u_3), 0.0, toDouble(row, EColumnIndex.VB_u_3), 0.0, 0.0, toDouble(row, EColumnIndex.VB_A_u_3), 0.0, toDouble(row, EColumnIndex.VB_v_Ed_3), 0.0, toDouble(row, EColumnIndex.VB_v_Rdmax), toDouble(row, EColumnIndex.VB_v_Rdc), toDouble(row, EColumnIndex.VB_v_RdsyFDBII_3), toDouble(row, EColumnIndex.VB_v_RdsyMT), 0.0, toDouble(row, EColumnIndex.VB_v_RdsyZT_3), toDouble(row, EColumnIndex.VB_s_GT_3), 0.0, 0, 0, toDouble(row, EColumnIndex.VB_z_3)) { VB_v_Ed_DiV_v_Rdmax = toDouble(row, EColumnIndex.VB_v_Ed_DiV_v_Rdmax_3) };
            BoundProofList.Add(bp);
            bp = new ExcelBondProofValues(toDouble(row, EColumnIndex.VB_l_u_4), 0.0, toDouble(row, EColumnIndex.VB_u_4), 0.0, 0.0, toDouble(row, EColumnIndex.VB_A_u_4), 0.0, toDouble(row, EColumnIndex.VB_v_Ed_4), 0.0, toDouble(row, EColumnIndex.VB_v_Rdmax), toDouble(row, EColumnIndex.VB_v_Rdc), toDouble(row, EColumnIndex.VB_v_RdsyFDBII_4), toDouble(row, EColumnIndex.VB_v_RdsyMT), 0.0, toDouble(row, EColumnIndex.VB_v_RdsyZT_4), toDouble(row, EColumnIndex.VB_s_GT_4), 0.0, 0, 0, toDouble(row, EColumnIndex.VB_z_4)) { VB_v_Ed_DiV_v_Rdmax = toDouble(row, EColumnIndex.VB_v_Ed_DiV_v_Rdmax_4) };
            BoundProofList.Add(bp);
            bp = new ExcelBondProofValues(toDouble(row, EColumnIndex.VB_l_u_5), 0.0, toDouble(row, EColumnIndex.VB_u_5), 0.0, 0.0, toDouble(row, EColumnIndex.VB_A_u_5), 0.0, toDouble(row, EColumnIndex.VB_v_Ed_5), 0.0, toDouble(row, EColumnIndex.VB_v_Rdmax), toDouble(row, EColumnIndex.VB_v_Rdc), toDouble(row, EColumnIndex.VB_v_RdsyFDBII_5), toDouble(row, EColumnIndex.VB_v_RdsyMT), 0.0, toDouble(row, EColumnIndex.VB_v_RdsyZT_5), toDouble(row, EColumnIndex.VB_s_GT_5), 0.0, 0, 0, toDouble(row, EColumnIndex.VB_z_5)) { VB_v_Ed_DiV_v_Rdmax = toDouble(row, EColumnIndex.VB_v_Ed_DiV_v_Rdmax_5) };
            BoundProofList.Add(bp);
            bp = new ExcelBondProofValues(toDouble(row, EColumnIndex.VB_l_u_6), 0.0, toDouble(row, EColumnIndex.VB_u_6), 0.0, 0.0, toDouble(row, EColumnIndex.VB_A_u_6), 0.0, toDouble(row, EColumnIndex.VB_v_Ed_6), 0.0, toDouble(row, EColumnIndex.VB_v_Rdmax), toDouble(row, EColumnIndex.VB_v_Rdc), toDouble(row, EColumnIndex.VB_v_RdsyFDBII_6), toDouble(row, EColumnIndex.VB_v_RdsyMT), 0.0, toDouble(row, EColumnIndex.VB_v_RdsyZT_6), toDouble(row, EColumnIndex.VB_s_GT_6), 0.0, 0, 0, toDouble(row, EColumnIndex.VB_z_6)) { VB_v_Ed_DiV_v_Rdmax = toDouble(row, EColumnIndex.VB_v_Ed_DiV_v_Rdmax_6) };
            BoundProofList.Add(bp);
            bp = new ExcelBondProofValues(toDouble(row, EColumnIndex.VB_l_u_7), 0.0, toDouble(row, EColumnIndex.VB_u_7), 0.0, 0.0, toDouble(row, EColumnIndex.VB_A_u_7), 0.0, toDouble(row, EColumnIndex.VB_v_Ed_7), 0.0, toDouble(row, EColumnIndex.VB_v_Rdmax), toDouble(row, EColumnIndex.VB_v_Rdc), toDouble(row, EColumnIndex.VB_v_RdsyFDBII_7), toDouble(row, EColumnIndex.VB_v_RdsyMT), 0.0, toDouble(row, EColumnIndex.VB_v_RdsyZT_7), toDouble(row, EColumnIndex.VB_s_GT_7), 0.0, 0, 0, toDouble(row, EColumnIndex.VB_z_7)) { VB_v_Ed_DiV_v_Rdmax = toDouble(row, EColumnIndex.VB_v_Ed_DiV_v_Rdmax_7) };
            BoundProofList.Add(bp);
            bp = new ExcelBondProofValues(toDouble(row, EColumnIndex.VB_l_u_8), 0.0, toDouble(row, EColumnIndex.VB_u_8), 0.0, 0.0, toDouble(row, EColumnIndex.VB_A_u_8), 0.0, toDouble(row, EColumnIndex.VB_v_Ed_8), 0.0, toDouble(row, EColumnIndex.VB_v_Rdmax), toDouble(row, EColumnIndex.VB_v_Rdc), toDouble(row, EColumnIndex.VB_v_RdsyFDBII_8), toDouble(row, EColumnIndex.VB_v_RdsyMT), 0.0, toDouble(row, EColumnIndex.VB_v_RdsyZT_8), toDouble(row, EColumnIndex.VB_s_GT_8), 0.0, 0, 0, toDouble(row, EColumnIndex.VB_z_8)) { VB_v_Ed_DiV_v_Rdmax = toDouble(row, EColumnIndex.VB_v_Ed_DiV_v_Rdmax_8) };
            BoundProofList.Add(bp);
        }

        #endregion

        #region Eigenschaften

        public string Name { get; set; }
        public int PositionNumber { get; }
        public string Concrete { get; set; }
        public double CRdc { get; set; }
        public System.Collections.Generic.List<double> As_Req { get; set; }
        public double v_Rdc_out { get; set; }
        public double ls_req { get; set; }
        public double ua_req { get; set; }

        public double CRdc_ucrit { get; set; }

        public double BetaRed_req { get; set; }
        public double VRdc { get; set; }
        public double u0 { get; set; }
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
        /// The value is 0 or -1, as set by the constructor.
        /// </summary>
        public double AsC { get; set; }
        public bool Erdbeben { get; set; }
        public double V_min { get; set; }
        public double MinRhoMomentsX { get; set; }
        public double MinRhoMomentsY { get; set; }
        public double MinRhoMoments { get; set; }

        /// <summary>
        /// Always has eight entries after construction.
        /// </summary>
        public System.Collections.Generic.IList<IBondProofValues> BoundProofList { get; set; }
        public double l_sw_BondProof { get; set; }

        #endregion

        #region Hilfsmethoden

        /// <summary>
        /// Exact, case-sensitive key match. Some keys give an absolute tolerance and others a
        /// fraction of value. A value of 0 therefore gives tolerance 0 for the relative keys.
        /// Unknown keys get 0.1.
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
                case "V_min":
                    // For example, VRdc = 250000 gives a tolerance of 25.
                    return value * 0.0001;
                case "ACrit1":
                case "Acrit":
                    return value * 0.0001;
                case "AsReq":
                case "AsC":
                    // Math.Abs keeps the tolerance positive for negative values, e.g. AsC = -1
                    // gives 0.0001.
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
        /// Only "AsReq" gets range labels, written with a decimal comma in steps of 0.75. Other
        /// names, and indexes beyond 8, return the plain number.
        /// </summary>
        public string IndexName(string propertyName, int index)
        {
            if (propertyName == "AsReq")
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
            return index.ToString();
        }


        #endregion

        #region Helper Methods

        private double toDouble(DataRow row, EColumnIndex index)
        {
            return toDouble(row, (int)index);
        }

        /// <summary>
        /// Returns 0.0 for DBNull, for unparseable text and for any exception, such as an index
        /// past the row's columns.
        /// </summary>
        private double toDouble(DataRow row, int index)
        {
            try
            {
                double number;
                // Parsing uses the current culture without thousands separators. Under a culture
                // with a decimal point, "1,5" fails and yields 0.0.
                if (row[index].GetType() != typeof(DBNull) && double.TryParse(row[index].ToString(),
                    NumberStyles.Float, CultureInfo.CurrentCulture.NumberFormat, out number))
                    return number;
            }
            catch (Exception)
            {
            }

            return 0.0;
        }

        private int toInt(DataRow row, EColumnIndex index)
        {
            return toInt(row, (int)index);
        }

        /// <summary>
        /// There is no DBNull check or exception guard. DBNull gives an empty string and so 0, but
        /// a bad index throws. "8.0" fails the integer style and also gives 0.
        /// </summary>
        private int toInt(DataRow row, int index)
        {
            int number;
            if (int.TryParse(row[index].ToString(), NumberStyles.Integer, CultureInfo.CurrentCulture.NumberFormat,
                out number))
                return number;

            return 0;
        }

        #endregion
    }
}
