using SellaVia.Math;
using SellaVia.Measurement;
using ProFi.Contracts;
using System.Collections.Generic;
using System.Data;
using System.Globalization;
using System;
using System.Text.RegularExpressions;

namespace Pririra.ExcelUnitTests.ETA_SWE
{
    public class ExcelPosition
    {
        public ExcelPosition(int excelRowId, DataRow row)
        {
            #region Eigenschaften und allgemeine Einstellungen
            Name = (string)row[1];
            // Takes the first run of one to four digits in the name, so "Pos 12a" gives 12. A name
            // without any digit gives an empty match, which Convert.ToInt16 rejects with an
            // exception.
            PositionNumber = Convert.ToInt16(Regex.Match(Name, @"\d\d?\d?\d?").Value);
            // A cell holding 0.012 becomes 1.2.
            roh = toDouble(row, EColumnIndex.rho_l) * 100;   // in %
            // Spaces are stripped, so "C 30/37" becomes "C30/37".
            Concrete = ((string)row[12]).Replace(" ", "");
            #endregion

            #region Eingabewerte
            h = toDouble(row, EColumnIndex.h);
            d = toDouble(row, EColumnIndex.d_m);
            hA_PenetrationDepth = toDouble(row, EColumnIndex.h_a);
            // The case number picks how the two side lengths are read, and an empty or non-integer
            // cell reads as 0 and falls to the default order. Case 8 uses column b for both sides.
            // Case 9 swaps the columns, so a holds column b and b holds column a.
            switch (toInt(row, EColumnIndex.Fall))
            {
                case 8: // am Rand
                    a = toDouble(row, EColumnIndex.b);
                    b = a;
                    break;
                case 9: // Ecke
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
            // Converted from Pointload.MN to Pointload.N, the same scale change V_min gets below
            // through an explicit factor of 1000000.
            VEd = MeasurementBase<Pointload, MeasurementUnit<Pointload>>.Convert(toDouble(row, EColumnIndex.V_Ed), Pointload.MN, Pointload.N);
            BetaRed_req = toDouble(row, EColumnIndex.beta_red);
            BetaFactor = toDouble(row, EColumnIndex.beta);
            u1 = toDouble(row, EColumnIndex.u_1);
            VRdc = MeasurementBase<Pointload, MeasurementUnit<Pointload>>.Convert(toDouble(row, EColumnIndex.V_Rdc_Div_1_A_crit_A_F), Pointload.MN, Pointload.N);
            VRdmax = MeasurementBase<Pointload, MeasurementUnit<Pointload>>.Convert(toDouble(row, EColumnIndex.V_Rd_max), Pointload.MN, Pointload.N);
            VRdmax_u0 = MeasurementBase<Pointload, MeasurementUnit<Pointload>>.Convert(toDouble(row, EColumnIndex.V_Rd_max_u0), Pointload.MN, Pointload.N);
            // Column 83 counts as true when it equals "Ja!" ignoring case under the current
            // culture, or when it contains "Kein Nachweis möglich". Convert.ToString turns a
            // DBNull cell into an empty string, so a blank cell gives false.
            Is_As_necessary = (String.Equals("Ja!", Convert.ToString(row[83])
                , StringComparison.CurrentCultureIgnoreCase)
                || (Convert.ToString(row[83])).Contains("Kein Nachweis möglich"));

            // Marks AsC with -1 for "Kein Nachweis möglich", "Nein" or "#DIV", each matched
            // case-sensitively anywhere in the cell; otherwise AsC stays 0. "Kein Nachweis
            // möglich" therefore sets both Is_As_necessary and this marker.
            if ((Convert.ToString(row[83])).Contains("Kein Nachweis möglich") || (Convert.ToString(row[83])).Contains("Nein") || (Convert.ToString(row[83])).Contains("#DIV"))
                AsC = -1;


            #endregion

            #region Ausgabewerte
            V_min = toDouble(row, EColumnIndex.V_min) * 1000000;
            CRdc = toDouble(row, EColumnIndex.C_Rd_c);
            // The match is case-sensitive on lowercase "ja", so "Ja" in column 9 reads as false.
            Erdbeben = row[9].ToString().Contains("ja");
            // Holds nine entries in fixed order: index 0 is the static value and indexes 1 to 8
            // are the ranges that IndexName labels, so the two must change together.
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

            #region Mindestbewehrung
            // The percentage is passed to MathPlus.RoundUp with 4, while MinRhoMoments below stays
            // unrounded.
            MinRhoMomentsX = MathPlus.RoundUp(toDouble(row, EColumnIndex.min_rho_x) * 100.0, 4);
            MinRhoMomentsY = MathPlus.RoundUp(toDouble(row, EColumnIndex.min_rho_y) * 100.0, 4);
            MinRhoMoments = toDouble(row, EColumnIndex.min_rho) * 100.0;
            #endregion

            // Reads the same column as CRdc, so both properties start equal.
            CRdc_ucrit = toDouble(row, EColumnIndex.C_Rd_c);
            #endregion

            #region Verbundanker
            l_sw_BondProof = toDouble(row, EColumnIndex.l_sw_Verbund);
            // Eight entries in index order 1 to 8. Each reads its own numbered columns, shares the
            // VB_v_Rdmax, VB_v_Rdc and VB_v_RdsyMT columns with the others, and passes 0 for
            // arguments the sheet has no column for.
            BoundProofList = new List<IBondProofValues>();

            // One variable is reused, but each instance is added before m is reassigned, so the
            // list holds eight distinct objects.
            ExcelBondProofValues m;
            m = new ExcelBondProofValues(toDouble(row, EColumnIndex.VB_l_u_1), 0.0, toDouble(row, EColumnIndex.VB_u_1),  0.0,  0.0, toDouble(row, EColumnIndex.VB_A_u_1), 0.0, toDouble(row, EColumnIndex.VB_v_Ed_1), 0.0, toDouble(row, EColumnIndex.VB_v_Rdmax), toDouble(row, EColumnIndex.VB_v_Rdc), toDouble(row, EColumnIndex.VB_v_RdsyFDBII_1), toDouble(row, EColumnIndex.VB_v_RdsyMT), 0.0, toDouble(row, EColumnIndex.VB_v_RdsyZT_1), toDouble(row, EColumnIndex.VB_s_GT_1), 0.0, 0, 0, toDouble(row, EColumnIndex.VB_z_1));
            m.VB_v_Ed_DiV_v_Rdmax = toDouble(row, EColumnIndex.VB_v_Ed_DiV_v_Rdmax_1);
            BoundProofList.Add(m);
            m = new ExcelBondProofValues(toDouble(row, EColumnIndex.VB_l_u_2), 0.0, toDouble(row, EColumnIndex.VB_u_2), 0.0, 0.0, toDouble(row, EColumnIndex.VB_A_u_2), 0.0, toDouble(row, EColumnIndex.VB_v_Ed_2), 0.0, toDouble(row, EColumnIndex.VB_v_Rdmax), toDouble(row, EColumnIndex.VB_v_Rdc), toDouble(row, EColumnIndex.VB_v_RdsyFDBII_2), toDouble(row, EColumnIndex.VB_v_RdsyMT), 0.0, toDouble(row, EColumnIndex.VB_v_RdsyZT_2), toDouble(row, EColumnIndex.VB_s_GT_2), 0.0, 0, 0, toDouble(row, EColumnIndex.VB_z_2));
            m.VB_v_Ed_DiV_v_Rdmax = toDouble(row, EColumnIndex.VB_v_Ed_DiV_v_Rdmax_2);
            BoundProofList.Add(m);
            m = new ExcelBondProofValues(toDouble(row, EColumnIndex.VB_l_u_3), 0.0, toDouble(row, EColumnIndex.VB_u_3), 0.0, 0.0, toDouble(row, EColumnIndex.VB_A_u_3), 0.0, toDouble(row, EColumnIndex.VB_v_Ed_3), 0.0, toDouble(row, EColumnIndex.VB_v_Rdmax), toDouble(row, EColumnIndex.VB_v_Rdc), toDouble(row, EColumnIndex.VB_v_RdsyFDBII_3), toDouble(row, EColumnIndex.VB_v_RdsyMT), 0.0, toDouble(row, EColumnIndex.VB_v_RdsyZT_3), toDouble(row, EColumnIndex.VB_s_GT_3), 0.0, 0, 0, toDouble(row, EColumnIndex.VB_z_3));
            m.VB_v_Ed_DiV_v_Rdmax = toDouble(row, EColumnIndex.VB_v_Ed_DiV_v_Rdmax_3);
            BoundProofList.Add(m);
            m = new ExcelBondProofValues(toDouble(row, EColumnIndex.VB_l_u_4), 0.0, toDouble(row, EColumnIndex.VB_u_4), 0.0, 0.0, toDouble(row, EColumnIndex.VB_A_u_4), 0.0, toDouble(row, EColumnIndex.VB_v_Ed_4), 0.0, toDouble(row, EColumnIndex.VB_v_Rdmax), toDouble(row, EColumnIndex.VB_v_Rdc), toDouble(row, EColumnIndex.VB_v_RdsyFDBII_4), toDouble(row, EColumnIndex.VB_v_RdsyMT), 0.0, toDouble(row, EColumnIndex.VB_v_RdsyZT_4), toDouble(row, EColumnIndex.VB_s_GT_4), 0.0, 0, 0, toDouble(row, EColumnIndex.VB_z_4));
            m.VB_v_Ed_DiV_v_Rdmax = toDouble(row, EColumnIndex.VB_v_Ed_DiV_v_Rdmax_4);
            BoundProofList.Add(m);
            m = new ExcelBondProofValues(toDouble(row, EColumnIndex.VB_l_u_5), 0.0, toDouble(row, EColumnIndex.VB_u_5), 0.0, 0.0, toDouble(row, EColumnIndex.VB_A_u_5), 0.0, toDouble(row, EColumnIndex.VB_v_Ed_5), 0.0, toDouble(row, EColumnIndex.VB_v_Rdmax), toDouble(row, EColumnIndex.VB_v_Rdc), toDouble(row, EColumnIndex.VB_v_RdsyFDBII_5), toDouble(row, EColumnIndex.VB_v_RdsyMT), 0.0, toDouble(row, EColumnIndex.VB_v_RdsyZT_5), toDouble(row, EColumnIndex.VB_s_GT_5), 0.0, 0, 0, toDouble(row, EColumnIndex.VB_z_5));
            m.VB_v_Ed_DiV_v_Rdmax = toDouble(row, EColumnIndex.VB_v_Ed_DiV_v_Rdmax_5);
            BoundProofList.Add(m);
            m = new ExcelBondProofValues(toDouble(row, EColumnIndex.VB_l_u_6), 0.0, toDouble(row, EColumnIndex.VB_u_6), 0.0, 0.0, toDouble(row, EColumnIndex.VB_A_u_6), 0.0, toDouble(row, EColumnIndex.VB_v_Ed_6), 0.0, toDouble(row, EColumnIndex.VB_v_Rdmax), toDouble(row, EColumnIndex.VB_v_Rdc), toDouble(row, EColumnIndex.VB_v_RdsyFDBII_6), toDouble(row, EColumnIndex.VB_v_RdsyMT), 0.0, toDouble(row, EColumnIndex.VB_v_RdsyZT_6), toDouble(row, EColumnIndex.VB_s_GT_6), 0.0, 0, 0, toDouble(row, EColumnIndex.VB_z_6));
            m.VB_v_Ed_DiV_v_Rdmax = toDouble(row, EColumnIndex.VB_v_Ed_DiV_v_Rdmax_6);
            BoundProofList.Add(m);
            m = new ExcelBondProofValues(toDouble(row, EColumnIndex.VB_l_u_7), 0.0, toDouble(row, EColumnIndex.VB_u_7), 0.0, 0.0, toDouble(row, EColumnIndex.VB_A_u_7), 0.0, toDouble(row, EColumnIndex.VB_v_Ed_7), 0.0, toDouble(row, EColumnIndex.VB_v_Rdmax), toDouble(row, EColumnIndex.VB_v_Rdc), toDouble(row, EColumnIndex.VB_v_RdsyFDBII_7), toDouble(row, EColumnIndex.VB_v_RdsyMT), 0.0, toDouble(row, EColumnIndex.VB_v_RdsyZT_7), toDouble(row, EColumnIndex.VB_s_GT_7), 0.0, 0, 0, toDouble(row, EColumnIndex.VB_z_7));
            m.VB_v_Ed_DiV_v_Rdmax = toDouble(row, EColumnIndex.VB_v_Ed_DiV_v_Rdmax_7);
            BoundProofList.Add(m);
            m = new ExcelBondProofValues(toDouble(row, EColumnIndex.VB_l_u_8), 0.0, toDouble(row, EColumnIndex.VB_u_8), 0.0, 0.0, toDouble(row, EColumnIndex.VB_A_u_8), 0.0, toDouble(row, EColumnIndex.VB_v_Ed_8), 0.0, toDouble(row, EColumnIndex.VB_v_Rdmax), toDouble(row, EColumnIndex.VB_v_Rdc), toDouble(row, EColumnIndex.VB_v_RdsyFDBII_8), toDouble(row, EColumnIndex.VB_v_RdsyMT), 0.0, toDouble(row, EColumnIndex.VB_v_RdsyZT_8), toDouble(row, EColumnIndex.VB_s_GT_8), 0.0, 0, 0, toDouble(row, EColumnIndex.VB_z_8));
            m.VB_v_Ed_DiV_v_Rdmax = toDouble(row, EColumnIndex.VB_v_Ed_DiV_v_Rdmax_8);
            BoundProofList.Add(m);
            #endregion

        }

        public ExcelPosition()
        {
        }

        public string Name { get; set; }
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
        public double roh { get; set; }
        public double VEd { get; set; }
        public double h { get; set; }
        public double d { get; set; }
        public double a { get; set; }
        public double b { get; set; }
        public double c { get; set; }
        public double e { get; set; }
        public double BetaFactor { get; set; }
        public double AsC { get; set; }
        public bool Erdbeben { get; set; }
        public double V_min { get; set; }
        public double MinRhoMomentsX { get; set; }
        public double MinRhoMomentsY { get; set; }
        public double MinRhoMoments { get; set; }
        public IList<IBondProofValues> BoundProofList { get; set; }
        public double l_sw_BondProof { get; set; }

        /// <summary>
        /// Returns an allowed deviation for the quantity named by propertyName, matched exactly and
        /// case-sensitively. Ratios and percentages get small fixed bounds. Names such as VRdc or
        /// Acrit get one ten-thousandth of value, so VRdc 250000 gives 25. Anything not listed gets
        /// 0.1. The value argument matters only for the relative cases.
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
                    return value * 0.0001;
                case "ACrit1":
                case "Acrit":
                    return value * 0.0001;
                case "AsReq":
                case "AsC":
                    // Math.Abs keeps the bound positive for negative entries, so AsC = -1 gives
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
        /// Maps a list index to a readable label. Only "AsReq" has labels, in the order the
        /// constructor fills As_Req, so index 3 gives "2,625-3,375". Other names, and indexes
        /// outside 0 to 8, return the index as text.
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
            else
                return index.ToString();
        }

        #region privat
        /// <summary>
        /// Casts the enum to a column position, so the enum values must equal the sheet column
        /// numbers.
        /// </summary>
        private double toDouble(DataRow row, EColumnIndex index)
        {
            return toDouble(row, (int)index);
        }

        /// <summary>
        /// Returns the cell as a double, or 0.0 for DBNull, for text that does not parse, or for
        /// any exception such as a column index out of range, so a missing value cannot be told
        /// apart from a real zero. Parsing uses the current culture with NumberStyles.Float, which
        /// excludes thousands separators. Under a culture with a comma decimal, "0,25" gives 0.25,
        /// while "1.000,5" fails and gives 0.
        /// </summary>
        private double toDouble(DataRow row, int index)
        {
            try
            {
                if (
                    row[index].GetType() != typeof(DBNull)
                    && double.TryParse(row[index].ToString(), NumberStyles.Float
                    , CultureInfo.CurrentCulture.NumberFormat, out double value))
                {
                    return value;
                }
            }
            catch (Exception)
            {
                // Ungültiger Wert in Zeile
            }
            return 0.0;

        }

        private int toInt(DataRow row, EColumnIndex index)
        {
            return toInt(row, (int)index);
        }

        private int toInt(DataRow row, int index)
        {
            if (
                int.TryParse(row[index].ToString(), NumberStyles.Integer
                , CultureInfo.CurrentCulture.NumberFormat, out int value))
            {
                return value;
            }
            return 0;
        }
        #endregion
    }
}
