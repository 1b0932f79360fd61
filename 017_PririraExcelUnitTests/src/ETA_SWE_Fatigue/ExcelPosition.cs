using System;
using System.Collections.Generic;
using System.Data;
using System.Globalization;
using ExcelDataReader;
using Pririra.Contracts;
using SellaVia.Math;
using SellaVia.Measurement;
using ProFi.Contracts;
using ProFi.Project;

namespace Pririra.ExcelUnitTests.ETA_SWE_Fatigue
{
    public class ExcelPosition
    {
        #region construction

        /// <summary>
        /// Steps run top to bottom, and ls_req, ua_req and Is_As_necessary are set early and then
        /// overwritten near the end. Moving the later assignments would change which columns those
        /// properties reflect.
        /// </summary>
        public ExcelPosition(int excelRowId,
                                      System.Data.DataRow row)
        {
            // The direct string cast throws InvalidCastException if column 1 is empty (DBNull) or
            // numeric, so every row must carry a text name.
            Name = (string)row[1];
            // Takes the first run of one to four digits in the name, e.g. "Pos 12a" gives "12" and
            // then 12. A name without any digit yields an empty match, and Convert.ToInt16 throws
            // on it.
            PositionNumber = System.Convert.ToInt16(System.Text.RegularExpressions.Regex.Match(Name, @"\d\d?\d?\d?").Value);
            // The sheet value is scaled by 100, e.g. 0.0125 becomes 1.25.
            this.roh = this.toDouble(row, EColumnIndex.rho_l) * 100.0;
            // Removes every space, e.g. "C 30/37" becomes "C30/37". Like Name, this cast needs a
            // text cell.
            Concrete = ((string)row[12]).Replace(" ", "");
            h = toDouble(row, EColumnIndex.h);
            d = toDouble(row, EColumnIndex.d_m);
            this.hA_PenetrationDepth = toDouble(row, EColumnIndex.h_a);

            // The Fall code decides how a and b are filled. An empty or non-integer cell gives 0
            // and takes the default branch.
            var fall = toInt(row, EColumnIndex.Fall);
            switch (fall)
            {
                // For case 8, both a and b take the value of the b column.
                case 8:
                    a = toDouble(row, EColumnIndex.b);
                    b = a;
                    break;
                // For case 9, the a and b columns are read crosswise.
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
            // Converts the sheet force from MN to N, e.g. 0.85 becomes 850000. VRdc, VRdmax,
            // VRdmax_u0, Min_VEd_fat and Max_VEd_fat use the same conversion.
            VEd = MeasurementBase<Pointload, MeasurementUnit<Pointload>>.Convert(toDouble(row, EColumnIndex.V_Ed), Pointload.MN, Pointload.N);
            BetaRed_req = this.toDouble(row, ETA_SWE_Fatigue.EColumnIndex.beta_red);            
            BetaFactor = toDouble(row, EColumnIndex.beta);
            u1 = toDouble(row, EColumnIndex.u_1);
            VRdc = MeasurementBase<Pointload, MeasurementUnit<Pointload>>.Convert(toDouble(row, EColumnIndex.V_Rdc_Div_1_A_crit_A_F), Pointload.MN, Pointload.N);
            VRdmax = MeasurementBase<Pointload, MeasurementUnit<Pointload>>.Convert(toDouble(row, EColumnIndex.V_Rd_max), Pointload.MN, Pointload.N);
            VRdmax_u0 = MeasurementBase<Pointload, MeasurementUnit<Pointload>>.Convert(toDouble(row, EColumnIndex.V_Rd_max_u0), Pointload.MN, Pointload.N);
            // Column 83 is addressed by raw index, not by EColumnIndex. The flag is true for an
            // exact "Ja!" ignoring case, or for any text containing "Kein Nachweis möglich". The
            // non-short-circuit | evaluates both sides. This value is replaced further down by the
            // fatigue utilisation check.
            Is_As_necessary = string.Equals("Ja!", System.Convert.ToString(row[83]), StringComparison.CurrentCultureIgnoreCase) | row[83].ToString().Contains("Kein Nachweis möglich");
            // Any of these markers in column 83, including a spreadsheet "#DIV" error text, sets
            // AsC to -1. Otherwise AsC keeps its default of 0.
            if (row[83].ToString().Contains("Kein Nachweis möglich") | row[83].ToString().Contains("Nein") | row[83].ToString().Contains("#DIV"))
            {
                AsC = -1;
            }

            // The factor 1000000 matches the MN-to-N conversion used for the other forces.
            V_min = toDouble(row, EColumnIndex.V_min) * 1000000.0;
            CRdc = toDouble(row, EColumnIndex.C_Rd_c);
            // Contains is case-sensitive here, so only a lowercase "ja" in column 9 sets the flag.
            Erdbeben = row[9].ToString().Contains("ja");

            // The list order, index 0 for the static value and then eight ranges, matches the
            // labels returned by IndexName for "AsReq".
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

            // These two values are overwritten by the ls_fat and uout_fat columns before the
            // constructor ends.
            ls_req = toDouble(row, EColumnIndex.l_sw);
            ua_req = toDouble(row, EColumnIndex.u_out);

            // Both directional values are scaled by 100 and passed to MathPlus.RoundUp with 4.
            // MinRhoMoments below is scaled but not passed through it.
            MinRhoMomentsX = MathPlus.RoundUp(toDouble(row, EColumnIndex.min_rho_x) * 100.0, 4);
            MinRhoMomentsY = MathPlus.RoundUp(toDouble(row, EColumnIndex.min_rho_y) * 100.0, 4);
            MinRhoMoments = toDouble(row, EColumnIndex.min_rho) * 100.0;
            // This reads the same C_Rd_c column as CRdc, so both properties hold the same number.
            CRdc_ucrit = toDouble(row, EColumnIndex.C_Rd_c);

            l_sw_BondProof = toDouble(row, EColumnIndex.VB_Ermuedung_l_sw);
            BoundProofList = new List<IBondProofValues>();

            // These ten arrays are parallel, and element i of each belongs to bond-proof record i.
            // The loop below expects exactly eight entries in every array.
            var l_u_Columns = new[]
            {
                EColumnIndex.VB_Ermuedung_l_u_1, EColumnIndex.VB_Ermuedung_l_u_2, EColumnIndex.VB_Ermuedung_l_u_3, EColumnIndex.VB_Ermuedung_l_u_4,
                EColumnIndex.VB_Ermuedung_l_u_5, EColumnIndex.VB_Ermuedung_l_u_6, EColumnIndex.VB_Ermuedung_l_u_7, EColumnIndex.VB_Ermuedung_l_u_8
            };
            var u_Columns = new[]
            {
                EColumnIndex.VB_Ermuedung_u_1, EColumnIndex.VB_Ermuedung_u_2, EColumnIndex.VB_Ermuedung_u_3, EColumnIndex.VB_Ermuedung_u_4,
                EColumnIndex.VB_Ermuedung_u_5, EColumnIndex.VB_Ermuedung_u_6, EColumnIndex.VB_Ermuedung_u_7, EColumnIndex.VB_Ermuedung_u_8
            };
            var A_u_Columns = new[]
            {
                EColumnIndex.VB_Ermuedung_A_u_1, EColumnIndex.VB_Ermuedung_A_u_2, EColumnIndex.VB_Ermuedung_A_u_3, EColumnIndex.VB_Ermuedung_A_u_4,
                EColumnIndex.VB_Ermuedung_A_u_5, EColumnIndex.VB_Ermuedung_A_u_6, EColumnIndex.VB_Ermuedung_A_u_7, EColumnIndex.VB_Ermuedung_A_u_8
            };
            var v_Ed_Columns = new[]
            {
                EColumnIndex.VB_Ermuedung_v_Ed_1, EColumnIndex.VB_Ermuedung_v_Ed_2, EColumnIndex.VB_Ermuedung_v_Ed_3, EColumnIndex.VB_Ermuedung_v_Ed_4,
                EColumnIndex.VB_Ermuedung_v_Ed_5, EColumnIndex.VB_Ermuedung_v_Ed_6, EColumnIndex.VB_Ermuedung_v_Ed_7, EColumnIndex.VB_Ermuedung_v_Ed_8
            };
            var v_RdsyFDBII_Columns = new[]
            {
                EColumnIndex.VB_Ermuedung_v_RdsyFDBII_1, EColumnIndex.VB_Ermuedung_v_RdsyFDBII_2, EColumnIndex.VB_Ermuedung_v_RdsyFDBII_3, EColumnIndex.VB_Ermuedung_v_RdsyFDBII_4,
                EColumnIndex.VB_Ermuedung_v_RdsyFDBII_5, EColumnIndex.VB_Ermuedung_v_RdsyFDBII_6, EColumnIndex.VB_Ermuedung_v_RdsyFDBII_7, EColumnIndex.VB_Ermuedung_v_RdsyFDBII_8
            };
            var v_RdsyZT_Columns = new[]
            {
                EColumnIndex.VB_Ermuedung_v_RdsyZT_1, EColumnIndex.VB_Ermuedung_v_RdsyZT_2, EColumnIndex.VB_Ermuedung_v_RdsyZT_3, EColumnIndex.VB_Ermuedung_v_RdsyZT_4,
                EColumnIndex.VB_Ermuedung_v_RdsyZT_5, EColumnIndex.VB_Ermuedung_v_RdsyZT_6, EColumnIndex.VB_Ermuedung_v_RdsyZT_7, EColumnIndex.VB_Ermuedung_v_RdsyZT_8
            };
            var s_GT_Columns = new[]
            {
                EColumnIndex.VB_Ermuedung_s_GT_1, EColumnIndex.VB_Ermuedung_s_GT_2, EColumnIndex.VB_Ermuedung_s_GT_3, EColumnIndex.VB_Ermuedung_s_GT_4,
                EColumnIndex.VB_Ermuedung_s_GT_5, EColumnIndex.VB_Ermuedung_s_GT_6, EColumnIndex.VB_Ermuedung_s_GT_7, EColumnIndex.VB_Ermuedung_s_GT_8
            };
            var z_Columns = new[]
            {
                EColumnIndex.VB_Ermuedung_z_1, EColumnIndex.VB_Ermuedung_z_2, EColumnIndex.VB_Ermuedung_z_3, EColumnIndex.VB_Ermuedung_z_4,
                EColumnIndex.VB_Ermuedung_z_5, EColumnIndex.VB_Ermuedung_z_6, EColumnIndex.VB_Ermuedung_z_7, EColumnIndex.VB_Ermuedung_z_8
            };
            var utilisation_Columns = new[]
            {
                EColumnIndex.VB_Ermuedung_Ausnutzung_fat_1, EColumnIndex.VB_Ermuedung_Ausnutzung_fat_2, EColumnIndex.VB_Ermuedung_Ausnutzung_fat_3, EColumnIndex.VB_Ermuedung_Ausnutzung_fat_4,
                EColumnIndex.VB_Ermuedung_Ausnutzung_fat_5, EColumnIndex.VB_Ermuedung_Ausnutzung_fat_6, EColumnIndex.VB_Ermuedung_Ausnutzung_fat_7, EColumnIndex.VB_Ermuedung_Ausnutzung_fat_8
            };
            var beta_Columns = new[]
            {
                EColumnIndex.VB_Ermuedung_BetaRed_max_ved_gammaFat_DIV_VRdmax_1, EColumnIndex.VB_Ermuedung_BetaRed_max_ved_gammaFat_DIV_VRdmax_2,
                EColumnIndex.VB_Ermuedung_BetaRed_max_ved_gammaFat_DIV_VRdmax_3, EColumnIndex.VB_Ermuedung_BetaRed_max_ved_gammaFat_DIV_VRdmax_4,
                EColumnIndex.VB_Ermuedung_BetaRed_max_ved_gammaFat_DIV_VRdmax_5, EColumnIndex.VB_Ermuedung_BetaRed_max_ved_gammaFat_DIV_VRdmax_6,
                EColumnIndex.VB_Ermuedung_BetaRed_max_ved_gammaFat_DIV_VRdmax_7, EColumnIndex.VB_Ermuedung_BetaRed_max_ved_gammaFat_DIV_VRdmax_8
            };
            var k_Columns = new[]
            {
                EColumnIndex.VB_Ermuedung_k_Betared_gammaFat_minVed_DIV_VRdmax_1, EColumnIndex.VB_Ermuedung_k_Betared_gammaFat_minVed_DIV_VRdmax_2,
                EColumnIndex.VB_Ermuedung_k_Betared_gammaFat_minVed_DIV_VRdmax_3, EColumnIndex.VB_Ermuedung_k_Betared_gammaFat_minVed_DIV_VRdmax_4,
                EColumnIndex.VB_Ermuedung_k_Betared_gammaFat_minVed_DIV_VRdmax_5, EColumnIndex.VB_Ermuedung_k_Betared_gammaFat_minVed_DIV_VRdmax_6,
                EColumnIndex.VB_Ermuedung_k_Betared_gammaFat_minVed_DIV_VRdmax_7, EColumnIndex.VB_Ermuedung_k_Betared_gammaFat_minVed_DIV_VRdmax_8
            };

            // Builds one fatigue bond-proof record per section, 1 to 8, and appends it so that
            // list index i matches section i+1.
            for (int i = 0; i < 8; i++)
            {
                // The VB_Ermuedung_v_Rdmax, v_Rdc and v_RdsyMT columns are shared, so every record
                // gets the same values for them. The literal zeros fill constructor arguments that
                // have no column in the sheet.
                var bondProof = new ExcelBondProofValues_FatigueDesign(
                                            toDouble(row, l_u_Columns[i]), 0,
                                            toDouble(row, u_Columns[i]), 0, 0,
                                            toDouble(row, A_u_Columns[i]), 0,
                                            toDouble(row, v_Ed_Columns[i]), 0,
                                            toDouble(row, EColumnIndex.VB_Ermuedung_v_Rdmax),
                                            toDouble(row, EColumnIndex.VB_Ermuedung_v_Rdc),
                                            toDouble(row, v_RdsyFDBII_Columns[i]),
                                            toDouble(row, EColumnIndex.VB_Ermuedung_v_RdsyMT), 0,
                                            toDouble(row, v_RdsyZT_Columns[i]),
                                            toDouble(row, s_GT_Columns[i]), 0,
                                            0, 0,
                                            toDouble(row, z_Columns[i]));
                // These three values are set after construction rather than passed to the
                // constructor. The two load ratios are stored with the unit N/mm².
                bondProof.utilisation_VRdimax = toDouble(row, utilisation_Columns[i]);
                bondProof.beta_x_Vedfat_Div_uz_Div_VRdimax.set_Value(Distributedload.N_mm2, toDouble(row, beta_Columns[i]));
                bondProof.k_Add_045_x_beta_x_minVedfat_Div_uz_Div_VRdimax.set_Value(Distributedload.N_mm2, toDouble(row, k_Columns[i]));
                BoundProofList.Add(bondProof);
            }

            // Any positive Method value marks the position as a fatigue design. An empty or
            // non-integer cell reads as 0 and gives false.
            var theOptionMethodA = toInt(row, EColumnIndex.Method);
            IsFatigueDesign = theOptionMethodA > 0;

            Min_VEd_fat = MeasurementBase<Pointload, MeasurementUnit<Pointload>>.Convert(toDouble(row, EColumnIndex.min_Ved), Pointload.MN, Pointload.N);
            Max_VEd_fat = MeasurementBase<Pointload, MeasurementUnit<Pointload>>.Convert(toDouble(row, EColumnIndex.max_Ved), Pointload.MN, Pointload.N);
            // toInt uses NumberStyles.Integer, so a cell text such as "1E+06" or "2000000.5" fails
            // to parse and yields 0 cycles.
            NumberOfLoadCycles = toInt(row, EColumnIndex.Lastwechselzahl);

            this.k_Fat_VRdc = toDouble(row, EColumnIndex.kFat_VRd_c);
            this.beta_x_max_Ved_Div_VRdc = toDouble(row, EColumnIndex.beta_x_max_Ved_Div_VRd_c);
            this.k_Add_045_x_beta_x_minVed_Div_VRdc = toDouble(row, EColumnIndex.k_Add_0Dot45_x_beta_x_min_Ved_Div_VRd_c);

            this.k_Fat_VRdmax = toDouble(row, EColumnIndex.kFat_VRd_max);
            this.beta_x_max_Ved_Div_VRdmax = toDouble(row, EColumnIndex.beta_x_max_Ved_Div_VRd_max);
            this.k_Add_045_x_beta_x_minVed_Div_VRdmax = toDouble(row, EColumnIndex.k_Add_0Dot45_x_beta_x_min_Ved_Div_VRd_max);

            this.betaRed_x_max_Ved_Div_VRdc_out = toDouble(row, EColumnIndex.beta_x_max_Ved_Div_VRd_out);
            this.k_Add_045_x_betaRed_x_minVed_Div_VRdc_out = toDouble(row, EColumnIndex.k_Add_0Dot45_x_beta_x_min_Ved_Div_VRd_out);

            this.Gamma_fat = toDouble(row, EColumnIndex.Gamma_fat);
            this.Delta_Sk = toDouble(row, EColumnIndex.Delta_Sk);

            // These replace the values read from l_sw and u_out earlier in the constructor.
            this.ls_req = toDouble(row, EColumnIndex.ls_fat);
            this.ua_req = toDouble(row, EColumnIndex.uout_fat);

            // This replaces the column-83 flag. It is true only for utilisation above 1.0001, e.g.
            // 1.00005 gives false and 1.0002 gives true.
            this.Is_As_necessary = toDouble(row, EColumnIndex.Ausnutzung_VRd_c_fat) > 1.0001;
            // The required fatigue reinforcement is scaled by 100, e.g. 0.035 becomes 3.5.
            this.As_req_fat = toDouble(row, EColumnIndex.erf_As_fat) * 100.0;
        }

        #endregion

        #region properties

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

        /// <summary>
        /// Vrd,max,ueo
        /// </summary>
        public double VRdmax_u0 { get; set; }

        /// <summary>
        ///Verankerungstiefe
        /// </summary>
        public double hA_PenetrationDepth { get; set; }

        public double u0 { get; set; }

        public double u0_VRd_max { get; set; }

        public bool Is_As_necessary { get; set; }

        public double VRdmax { get; set; }

        public double u1 { get; set; }

        public double co { get; set; }

        public double cu { get; set; }

        #region alt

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

        #endregion

        public double V_min { get; set; }

        public double MinRhoMomentsX { get; set; }
        public double MinRhoMomentsY { get; set; }
        public double MinRhoMoments { get; set; }

        public IList<IBondProofValues> BoundProofList { get; set; }

        public double l_sw_BondProof { get; set; }

        public bool IsFatigueDesign { get; set; }

        public double Min_VEd_fat { get; set; }

        public double Max_VEd_fat { get; set; }

        public double k_Fat_VRdc { get; set; }
        public double beta_x_max_Ved_Div_VRdc { get; set; }
        public double k_Add_045_x_beta_x_minVed_Div_VRdc { get; set; }

        public double k_Fat_VRdmax { get; set; }
        public double beta_x_max_Ved_Div_VRdmax { get; set; }
        public double k_Add_045_x_beta_x_minVed_Div_VRdmax { get; set; }

        public double betaRed_x_max_Ved_Div_VRdc_out { get; set; }
        public double k_Add_045_x_betaRed_x_minVed_Div_VRdc_out { get; set; }

        public double Gamma_fat { get; set; }
        public double Delta_Sk { get; set; }
        public int NumberOfLoadCycles { get; set; }
        public double As_req_fat { get; set; }

        #endregion

        /// <summary>
        /// Returns the allowed absolute deviation for a property name. Fixed tolerances apply to
        /// ratios, relative ones (value × 0.0001) to forces and areas, and 0.1 to any unlisted
        /// name. For example, VRdc 850000 gives 85.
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
                    // The result is negative when value is negative, unlike the AsReq and AsC
                    // branch below.
                    return value * 0.0001;
                case "ACrit1":
                case "Acrit":
                    return value * 0.0001;
                case "AsReq":
                case "AsC":
                    // Abs keeps the tolerance positive for the -1 marker AsC can hold, giving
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
        /// Only "AsReq" gets readable labels: index 0 is the static value and indices 1 to 8 are
        /// the ranges written with comma decimals. Every other property, or an index beyond 8,
        /// falls back to the plain number.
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
            {
                return index.ToString();
            }
        }

        #region tool methods

        private double toDouble(DataRow row, EColumnIndex index)
        {
            return toDouble(row, (int)index);
        }

        /// <summary>
        /// An empty cell gives 0. Otherwise the cell text is parsed with the current culture, so a
        /// numeric cell converted with ToString under that same culture parses back to the same
        /// value. Text written with the other decimal separator fails and also gives 0. Any
        /// exception, such as an index outside the row, is swallowed and returns 0, so a wrong
        /// column reads silently as zero.
        /// </summary>
        private double toDouble(DataRow row, int index)
        {
            try
            {
                double value;
                if(row[index].GetType() == typeof(DBNull))
                {
                    return 0;
                }
                else if (Double.TryParse(row[index].ToString(), NumberStyles.Float, CultureInfo.CurrentCulture.NumberFormat, out value))
                {
                    return value;
                }
            }
            catch (Exception)
            {}
            return 0;
        }

        private int toInt(DataRow row, EColumnIndex index)
        {
            return toInt(row, (int)index);
        }

        /// <summary>
        /// This has no DBNull check or try block. An empty cell converts to an empty string, fails
        /// to parse and gives 0, but an index outside the row throws. A cell such as 8.0 formats as
        /// "8" and parses, while 8.5 gives 0.
        /// </summary>
        private int toInt(DataRow row, int index)
        {
            int value;
            if (Int32.TryParse(row[index].ToString(), NumberStyles.Integer, CultureInfo.CurrentCulture.NumberFormat, out value))
            {
                return value;
            }
            return 0;
        }


        #endregion
    }
    
}
