using SellaVia.Measurement;
using ProFi.Contracts;
using System;
using System.Collections.Generic;
using System.Data;
using System.Globalization;
using System.Linq;
using System.Text.RegularExpressions;

namespace Pririra.ExcelUnitTests.ETA_D
{
    /// <summary>
    /// Holds the expected values of one position. Everything is filled by the constructor, so an
    /// instance is complete as soon as it exists.
    /// </summary>
    public class ExcelPosition
    {
        /// <summary>
        /// Reads the cells in a fixed order. Most use EColumnIndex, but columns 1, 9, 12 and 83 are
        /// read by raw index. Concrete casts its cell straight to string, so an empty or numeric
        /// cell there throws instead of defaulting.
        /// </summary>
        public ExcelPosition(Int32 excelRowId, DataRow row)
        {
            // The Name cell is cast directly, so a DBNull or non-string cell throws
            // InvalidCastException here.
            Name = (string)row[1];
            // The pattern matches the first run of one to four digits in Name: "Pos 12a" gives 12
            // and "P12345" gives 1234. If the name has no digit, the match is empty and
            // Convert.ToInt16 throws a FormatException.
            PositionNumber = Convert.ToInt16(Regex.Match(Name, @"\d\d?\d?\d?").Value);

            // Scales the cell by 100, so 0.0085 is stored as 0.85.
            roh = toDouble(row, EColumnIndex.rho_l) * 100;
            // Removes every space, so "C 30/37" becomes "C30/37".
            Concrete = ((string)row[12]).Replace(" ", "");

            h = toDouble(row, EColumnIndex.h);
            d = toDouble(row, EColumnIndex.d_m);

            // The case number in the Fall column decides how a and b are filled. If the cell is
            // empty or not an integer, toInt returns 0 and the default branch runs.
            switch (toInt(row, EColumnIndex.Fall))
            {
                // Case 8 copies column b into both a and b. Column a is not read at all.
                case 8:
                    a = toDouble(row, EColumnIndex.b);
                    // Case 9 swaps the two columns: a takes column b and b takes column a. A row
                    // with a = 0.3 and b = 0.5 ends with a = 0.5 and b = 0.3.
                    b = a; break;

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


            // The cell is read in the unit Pointload.MN and stored in Pointload.N. VRdc and VRdmax
            // below are converted the same way.
            VEd = Pointload.Convert(toDouble(row, EColumnIndex.V_Ed), Pointload.MN, Pointload.N);

            BetaRed_req = toDouble(row, EColumnIndex.beta_red);
            BetaFactor = toDouble(row, EColumnIndex.beta);

            u1 = toDouble(row, EColumnIndex.u_1);

            VRdc = Pointload.Convert(toDouble(row, EColumnIndex.V_Rdc_Div_1_A_crit_A_F), Pointload.MN, Pointload.N);
            VRdmax = Pointload.Convert(toDouble(row, EColumnIndex.V_Rd_max), Pointload.MN, Pointload.N);

            //as_nec
            Is_As_necessary = String.Equals("Ja!", Convert.ToString(row[83]), StringComparison.CurrentCultureIgnoreCase) | row[83].ToString().Contains("Kein Nachweis möglich");
            // AsC is set to -1 only for these three markers. In every other case it keeps its
            // default of 0, because no other line assigns it. A cell containing "Kein Nachweis
            // möglich" therefore sets both Is_As_necessary = true and AsC = -1.
            if (row[83].ToString().Contains("Kein Nachweis möglich") | row[83].ToString().Contains("Nein") | row[83].ToString().Contains("#DIV")) { AsC = -1; }

            //as_red
            V_min = toDouble(row, EColumnIndex.V_min) * 1e6;
            // CRdc_ucrit below is read from the same C_Rd_c column, so both properties always hold
            // the same value.
            CRdc = toDouble(row, EColumnIndex.C_Rd_c);

            // The test is case-sensitive: "ja" counts, but "Ja" or "JA" leaves Erdbeben false.
            Erdbeben = row[9].ToString().Contains("ja");

            // The nine entries keep this order. IndexName("AsReq", i) labels index 0 as the stat
            // value and indexes 1 to 8 as the ranges in column order.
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

            //vRdc_out
            v_Rdc_out = toDouble(row, EColumnIndex.v_Rdc_out);
            //ls_req
            ls_req = toDouble(row, EColumnIndex.l_sw);
            //ua_req
            ua_req = toDouble(row, EColumnIndex.u_out);

            // The X and Y values are scaled by 100 and then passed through MathPlus.RoundUp with
            // 4. MinRhoMoments below is only scaled, so tests comparing it cannot assume the same
            // rounding.
            MinRhoMomentsX = SellaVia.Math.MathPlus.RoundUp(toDouble(row, EColumnIndex.min_rho_x) * 100, 4);
            MinRhoMomentsY = SellaVia.Math.MathPlus.RoundUp(toDouble(row, EColumnIndex.min_rho_y) * 100, 4);
            MinRhoMoments = toDouble(row, EColumnIndex.min_rho) * 100;


            CRdc_ucrit = toDouble(row, EColumnIndex.C_Rd_c);

            l_sw_BondProof = toDouble(row, EColumnIndex.l_sw_Verbund);

            // The list is filled with exactly eight entries, one for each numbered VB_ column
            // group 1 to 8. Every entry shares the VB_v_Rdmax, VB_v_Rdc and VB_v_RdsyMT cells, and
            // literal zeros fill the constructor slots that have no column in the sheet.
            BoundProofList = new List<IBondProofValues>();

            ExcelBondProofValues boundReinf;
            // The parameters are positional. Inserting or moving a column read here shifts every
            // later argument, so keep the zeros in place when editing.
            boundReinf = new ExcelBondProofValues(toDouble(row, EColumnIndex.VB_l_u_1), 0,
                                                                                     toDouble(row, EColumnIndex.VB_u_1), 0,
                                                                                   0,
                                                                                     toDouble(row, EColumnIndex.VB_A_u_1), 0,
                                                                                     toDouble(row, EColumnIndex.VB_v_Ed_1), 0,
                                                                                     toDouble(row, EColumnIndex.VB_v_Rdmax),
                                                                                     toDouble(row, EColumnIndex.VB_v_Rdc),
                                                                                     toDouble(row, EColumnIndex.VB_v_RdsyFDBII_1),
                                                                                     toDouble(row, EColumnIndex.VB_v_RdsyMT),
                                                                                   0,
                                                                                     toDouble(row, EColumnIndex.VB_v_RdsyZT_1),
                                                                                     toDouble(row, EColumnIndex.VB_s_GT_1),
                                                                                   0,
                                                                                   0,
                                                                                   0,
                                                                                     toDouble(row, EColumnIndex.VB_z_1));
            // This ratio is not a constructor argument, so it is assigned afterwards on the same
            // instance before the instance is added. Each of the eight blocks repeats the pattern
            // with its own numbered column.
            boundReinf.VB_v_Ed_DiV_v_Rdmax = toDouble(row, EColumnIndex.VB_v_Ed_DiV_v_Rdmax_1);
            BoundProofList.Add(boundReinf);

            // Group 2 uses its own VB_l_u, VB_u, VB_A_u, VB_v_Ed, VB_v_RdsyFDBII, VB_v_RdsyZT,
            // VB_s_GT and VB_z columns, plus the shared columns.
            boundReinf = new ExcelBondProofValues(toDouble(row, EColumnIndex.VB_l_u_2), 0,
                                                                                     toDouble(row, EColumnIndex.VB_u_2), 0,
                                                                                   0,
                                                                                     toDouble(row, EColumnIndex.VB_A_u_2), 0,
                                                                                     toDouble(row, EColumnIndex.VB_v_Ed_2), 0,
                                                                                     toDouble(row, EColumnIndex.VB_v_Rdmax),
                                                                                     toDouble(row, EColumnIndex.VB_v_Rdc),
                                                                                     toDouble(row, EColumnIndex.VB_v_RdsyFDBII_2),
                                                                                     toDouble(row, EColumnIndex.VB_v_RdsyMT),
                                                                                   0,
                                                                                     toDouble(row, EColumnIndex.VB_v_RdsyZT_2),
                                                                                     toDouble(row, EColumnIndex.VB_s_GT_2),
                                                                                   0,
                                                                                   0,
                                                                                   0,
                                                                                     toDouble(row, EColumnIndex.VB_z_2));
            boundReinf.VB_v_Ed_DiV_v_Rdmax = toDouble(row, EColumnIndex.VB_v_Ed_DiV_v_Rdmax_2);
            BoundProofList.Add(boundReinf);

            boundReinf = new ExcelBondProofValues(toDouble(row, EColumnIndex.VB_l_u_3), 0,
                                                                                     toDouble(row, EColumnIndex.VB_u_3), 0,
                                                                                   0,
                                                                                     toDouble(row, EColumnIndex.VB_A_u_3), 0,
                                                                                     toDouble(row, EColumnIndex.VB_v_Ed_3), 0,
                                                                                     toDouble(row, EColumnIndex.VB_v_Rdmax),
                                                                                     toDouble(row, EColumnIndex.VB_v_Rdc),
                                                                                     toDouble(row, EColumnIndex.VB_v_RdsyFDBII_3),
                                                                                     toDouble(row, EColumnIndex.VB_v_RdsyMT),
                                                                                   0,
                                                                                     toDouble(row, EColumnIndex.VB_v_RdsyZT_3),
                                                                                     toDouble(row, EColumnIndex.VB_s_GT_3),
                                                                                   0,
                                                                                   0,
                                                                                   0,
                                                                                     toDouble(row, EColumnIndex.VB_z_3));
            boundReinf.VB_v_Ed_DiV_v_Rdmax = toDouble(row, EColumnIndex.VB_v_Ed_DiV_v_Rdmax_3);
            BoundProofList.Add(boundReinf);

            boundReinf = new ExcelBondProofValues(toDouble(row, EColumnIndex.VB_l_u_4), 0,
                                                                                     toDouble(row, EColumnIndex.VB_u_4), 0,
                                                                                   0,
                                                                                     toDouble(row, EColumnIndex.VB_A_u_4), 0,
                                                                                     toDouble(row, EColumnIndex.VB_v_Ed_4), 0,
                                                                                     toDouble(row, EColumnIndex.VB_v_Rdmax),
                                                                                     toDouble(row, EColumnIndex.VB_v_Rdc),
                                                                                     toDouble(row, EColumnIndex.VB_v_RdsyFDBII_4),
                                                                                     toDouble(row, EColumnIndex.VB_v_RdsyMT),
                                                                                   0,
                                                                                     toDouble(row, EColumnIndex.VB_v_RdsyZT_4),
                                                                                     toDouble(row, EColumnIndex.VB_s_GT_4),
                                                                                   0,
                                                                                   0,
                                                                                   0,
                                                                                     toDouble(row, EColumnIndex.VB_z_4));
            boundReinf.VB_v_Ed_DiV_v_Rdmax = toDouble(row, EColumnIndex.VB_v_Ed_DiV_v_Rdmax_4);
            BoundProofList.Add(boundReinf);

            boundReinf = new ExcelBondProofValues(toDouble(row, EColumnIndex.VB_l_u_5), 0,
                                                                                     toDouble(row, EColumnIndex.VB_u_5), 0,
                                                                                   0,
                                                                                     toDouble(row, EColumnIndex.VB_A_u_5), 0,
                                                                                     toDouble(row, EColumnIndex.VB_v_Ed_5), 0,
                                                                                     toDouble(row, EColumnIndex.VB_v_Rdmax),
                                                                                     toDouble(row, EColumnIndex.VB_v_Rdc),
                                                                                     toDouble(row, EColumnIndex.VB_v_RdsyFDBII_5),
                                                                                     toDouble(row, EColumnIndex.VB_v_RdsyMT),
                                                                                   0,
                                                                                     toDouble(row, EColumnIndex.VB_v_RdsyZT_5),
                                                                                     toDouble(row, EColumnIndex.VB_s_GT_5),
                                                                                   0,
                                                                                   0,
                                                                                   0,
                                                                                     toDouble(row, EColumnIndex.VB_z_5));
            boundReinf.VB_v_Ed_DiV_v_Rdmax = toDouble(row, EColumnIndex.VB_v_Ed_DiV_v_Rdmax_5);
            BoundProofList.Add(boundReinf);

            boundReinf = new ExcelBondProofValues(toDouble(row, EColumnIndex.VB_l_u_6), 0,
                                                                                     toDouble(row, EColumnIndex.VB_u_6), 0,
                                                                                   0,
                                                                                     toDouble(row, EColumnIndex.VB_A_u_6), 0,
                                                                                     toDouble(row, EColumnIndex.VB_v_Ed_6), 0,
                                                                                     toDouble(row, EColumnIndex.VB_v_Rdmax),
                                                                                     toDouble(row, EColumnIndex.VB_v_Rdc),
                                                                                     toDouble(row, EColumnIndex.VB_v_RdsyFDBII_6),
                                                                                     toDouble(row, EColumnIndex.VB_v_RdsyMT),
                                                                                   0,
                                                                                     toDouble(row, EColumnIndex.VB_v_RdsyZT_6),
                                                                                     toDouble(row, EColumnIndex.VB_s_GT_6),
                                                                                   0,
                                                                                   0,
                                                                                   0,
                                                                                     toDouble(row, EColumnIndex.VB_z_6));
            boundReinf.VB_v_Ed_DiV_v_Rdmax = toDouble(row, EColumnIndex.VB_v_Ed_DiV_v_Rdmax_6);
            BoundProofList.Add(boundReinf);

            boundReinf = new ExcelBondProofValues(toDouble(row, EColumnIndex.VB_l_u_7), 0,
                                                                                     toDouble(row, EColumnIndex.VB_u_7), 0,
                                                                                   0,
                                                                                     toDouble(row, EColumnIndex.VB_A_u_7), 0,
                                                                                     toDouble(row, EColumnIndex.VB_v_Ed_7), 0,
                                                                                     toDouble(row, EColumnIndex.VB_v_Rdmax),
                                                                                     toDouble(row, EColumnIndex.VB_v_Rdc),
                                                                                     toDouble(row, EColumnIndex.VB_v_RdsyFDBII_7),
                                                                                     toDouble(row, EColumnIndex.VB_v_RdsyMT),
                                                                                   0,
                                                                                     toDouble(row, EColumnIndex.VB_v_RdsyZT_7),
                                                                                     toDouble(row, EColumnIndex.VB_s_GT_7),
                                                                                   0,
                                                                                   0,
                                                                                   0,
                                                                                     toDouble(row, EColumnIndex.VB_z_7));
            boundReinf.VB_v_Ed_DiV_v_Rdmax = toDouble(row, EColumnIndex.VB_v_Ed_DiV_v_Rdmax_7);
            BoundProofList.Add(boundReinf);


            // This is the last group. After it BoundProofList.Count is 8.
            boundReinf = new ExcelBondProofValues(toDouble(row, EColumnIndex.VB_l_u_8), 0,
                                                                                     toDouble(row, EColumnIndex.VB_u_8), 0,
                                                                                   0,
                                                                                     toDouble(row, EColumnIndex.VB_A_u_8), 0,
                                                                                     toDouble(row, EColumnIndex.VB_v_Ed_8), 0,
                                                                                     toDouble(row, EColumnIndex.VB_v_Rdmax),
                                                                                     toDouble(row, EColumnIndex.VB_v_Rdc),
                                                                                     toDouble(row, EColumnIndex.VB_v_RdsyFDBII_8),
                                                                                     toDouble(row, EColumnIndex.VB_v_RdsyMT),
                                                                                   0,
                                                                                     toDouble(row, EColumnIndex.VB_v_RdsyZT_8),
                                                                                     toDouble(row, EColumnIndex.VB_s_GT_8),
                                                                                   0,
                                                                                   0,
                                                                                   0,
                                                                                     toDouble(row, EColumnIndex.VB_z_8));
            boundReinf.VB_v_Ed_DiV_v_Rdmax = toDouble(row, EColumnIndex.VB_v_Ed_DiV_v_Rdmax_8);
            BoundProofList.Add(boundReinf);
        }

        public String Name { get; set; }
        /// <summary>
        /// This property is get-only, so only the constructor can set it, from the digits in Name.
        /// </summary>
        public int PositionNumber { get; }
        public String Concrete { get; set; }
        public double CRdc { get; set; }
        /// <summary>
        /// The list always holds nine values after construction. Empty cells appear as 0.
        /// </summary>
        public List<double> As_Req { get; set; }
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
        /// This is -1 when the sheet's column 83 holds one of the failure markers, and 0 otherwise.
        /// </summary>
        public double AsC { get; set; }
        public bool Erdbeben { get; set; }
        public double V_min { get; set; }
        public double MinRhoMomentsX { get; set; }
        public double MinRhoMomentsY { get; set; }
        public double MinRhoMoments { get; set; }
        /// <summary>
        /// The entries are ExcelBondProofValues, stored through the IBondProofValues interface in
        /// group order 1 to 8.
        /// </summary>
        public IList<IBondProofValues> BoundProofList { get; set; }
        public double l_sw_BondProof { get; set; }





        /// <summary>
        /// Returns the allowed absolute difference when comparing the quantity named propertyName.
        /// Ratio-like names get a fixed tolerance. Force, area and length names get a relative one,
        /// value * 0.0001: for value = 250000 that is 25. Any name not listed falls to 0.1. The
        /// keys are matched exactly, so a name spelled differently from a case label also gets 0.1.
        /// </summary>
        public double getDelta(String propertyName, double value)
        {
            switch (propertyName)
            {
                case "BetaFak": return 0.000001;

                case "MinRhoMomentsX": return 0.000001;
                case "MinRhoMomentsY": return 0.000001;
                case "MinRhoMoments": return 0.00001;

                case "IVRdC11": return value * 0.0001;
                case "VRdc_AA": return value * 0.0001;

                case "IVRdMaxHDB": return value * 0.0001;
                case "VRd_max_HDB": return value * 0.0001;
                case "u1": return value * 0.0001;

                case "IVRdCt": return value * 0.0001;
                case "VRd_ct": return value * 0.0001;

                case "ACrit1": return value * 0.0001;
                case "Acrit": return value * 0.0001;
                case "VRdmax": return value * 0.0001;

                case "VEd_AA": return value * 0.0001;


                case "VRdc": return value * 0.0001;
                case "VRdmax_u0": return value * 0.0001;
                case "V_min": return value * 0.0001;
                case "AsReq": return value * 0.0001;
                // Math.Abs keeps the tolerance positive when AsC carries the -1 marker or any
                // negative value. With value = -1 the delta is 0.0001.
                case "AsC": return Math.Abs(value) * 0.0001;

                // dui has a fixed tolerance of 0.2, far looser than the relative cases.
                case "dui": return 0.2;
                case "BetaRed": return 0.000001;
                case "BETA_red_erfls": return 0.000001;
                case "roh": return 0.0000001;

                case "CRdc_ucrit": return 0.0001;

                default: return 0.1;
            }
        }

        /// <summary>
        /// Turns a list index into a label for test output. For "AsReq", indexes 0 to 8 map to the
        /// labels in the order the constructor fills As_Req, and any other index is printed as a
        /// number. For every other property name the label is just the index.
        /// </summary>
        public String IndexName(String propertyName, int index)
        {
            if (propertyName == "AsReq")
            {
                switch (index)
                {
                    case 0: return @"A_s,C,stat.";
                    case 1: return @"1,125-1,875";
                    case 2: return @"1,875-2,625";
                    case 3: return @"2,625-3,375";
                    case 4: return @"3,375-4,125";
                    case 5: return @"4,125-4,875";
                    case 6: return @"4,875-5,625";
                    case 7: return @"5,625-6,375";
                    case 8: return @"6,375-7,125";

                    default: return index.ToString();
                }
            }
            else
                return index.ToString();
        }

        /// <summary>
        /// Casts the enum to its integer value, which is used as the column index in the row.
        /// </summary>
        private double toDouble(DataRow row, EColumnIndex index)
        {
            return toDouble(row, (Int32)index);
        }

        /// <summary>
        /// Returns 0 in three cases: when the cell is DBNull, when its text does not parse, and
        /// when accessing the row throws, for example an index beyond the columns. This makes a
        /// missing value indistinguishable from a real 0. Parsing uses the current culture without
        /// AllowThousands. Under a German culture "1,5" gives 1.5, but under en-US the same text
        /// fails to parse and gives 0.
        /// </summary>
        private double toDouble(DataRow row, Int32 index)
        {
            try
            {
                if (row[index].GetType() != typeof(DBNull))
                {
                    if (Double.TryParse(row[index].ToString(), NumberStyles.Float, CultureInfo.CurrentCulture.NumberFormat, out double value))
                        return value;
                }
            }
            catch (Exception) { }

            return 0;
        }

        private int toInt(DataRow row, EColumnIndex index)
        {
            return toInt(row, (Int32)index);
        }

        /// <summary>
        /// There is no DBNull check and no try/catch. A DBNull cell still yields 0 because its text
        /// is empty, but an index outside the row throws. NumberStyles.Integer rejects text like
        /// "8.0", which then gives 0 and sends the Fall switch to its default branch.
        /// </summary>
        private int toInt(DataRow row, Int32 index)
        {
            if (Int32.TryParse(row[index].ToString(), NumberStyles.Integer, CultureInfo.CurrentCulture.NumberFormat, out int value))
                return value;

            return 0;
        }

    }
}
