using ExcelDataReader;
using Pririra.Contracts;
using SellaVia.Data;
using SellaVia.Measurement;
using SellaVia.Math;
using ProFi.Contracts;
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Text;
using System.Text.RegularExpressions;

namespace Pririra.ExcelUnitTests.ETA_D_Fatigue
{
    public class ExcelPosition
    {
        /// <summary>
        /// Every value is read from the row here; the instance holds no other state. Cells 1, 9, 12
        /// and 83 are addressed by literal index rather than by EColumnIndex, so moving those sheet
        /// columns means editing this constructor.
        /// </summary>
        public ExcelPosition(int excelRowId, DataRow row)
        {
            Name = (string)row[1];
            // Takes the first run of one to four digits, so "Pos. 12a" gives 12 and "Pos. 12345"
            // gives 1234; the four-digit cap keeps the result within Int16. A name with no digit
            // yields an empty match, and Convert.ToInt16 throws FormatException.
            PositionNumber = Convert.ToInt16(Regex.Match(Name, "\\d\\d?\\d?\\d?").Value); // Nur die Zahlen nach Pos. Zeichen von 1-4 Stellen.
            // Scales the ratio by 100, e.g. a cell of 0.0085 becomes 0.85.
            roh = toDouble(row, EColumnIndex.rho_l) * 100.0;
            // Blanks are stripped so "C 30/37" is stored as "C30/37"; the same cast rules as the
            // name cell apply.
            Concrete = ((string)row[12]).Replace(" ", "");
            h = toDouble(row, EColumnIndex.h);
            d = toDouble(row, EColumnIndex.d_m);

            // The case number chooses how a and b are filled; a blank or non-integer cell such as
            // "8.0" parses to 0 and lands in the default branch.
            switch (toInt(row, EColumnIndex.Fall))
            {
                // Case 8 takes only the b column and uses it for both sides, so a equals b.
                case 8:
                    a = toDouble(row, EColumnIndex.b);
                    b = a;
                    break;

                // Case 9 reads the two columns crosswise, so a comes from the b column and b from
                // the a column.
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

            // The sheet holds forces in MN; they are stored in N, e.g. 0.5 becomes 500000.
            VEd = Pointload.Convert(toDouble(row, EColumnIndex.V_Ed), Pointload.MN, Pointload.N);
            BetaRed_req = toDouble(row, EColumnIndex.beta_red);

            BetaFactor = toDouble(row, EColumnIndex.beta);
            u1 = toDouble(row, EColumnIndex.u_1);

            // Same MN-to-N conversion as VEd, so these resistances can be compared with VEd
            // directly.
            VRdc = Pointload.Convert(toDouble(row, EColumnIndex.V_Rdc_Div_1_A_crit_A_F), Pointload.MN, Pointload.N);
            VRdmax = Pointload.Convert(toDouble(row, EColumnIndex.V_Rd_max), Pointload.MN, Pointload.N);


            // True when cell 83 equals "Ja!" ignoring case under the current culture, or when it
            // contains "Kein Nachweis möglich". This value is replaced near the end of the
            // constructor by the fatigue utilisation check.
            Is_As_necessary = ((string.Equals("Ja!", Convert.ToString(row[83]), StringComparison.CurrentCultureIgnoreCase))
                || row[83].ToString().Contains("Kein Nachweis möglich"));
            // Marks AsC as -1 for "no proof possible", "Nein" or an Excel division error text such
            // as "#DIV/0!"; AsC is not assigned anywhere else, so every other row leaves it at 0.
            if (row[83].ToString().Contains("Kein Nachweis möglich") ||
                row[83].ToString().Contains("Nein") ||
                row[83].ToString().Contains("#DIV"))
            {
                AsC = -1;
            }

            // (kleines v_min) = 0.035 k^1.5 fck^0.5 MPa für das Verfahren mit der mitwirkende Breite
            V_min = toDouble(row, EColumnIndex.V_min) * 1.0E6;

            // CRdc and CRdc_ucrit both come from the C_Rd_c column, so they always hold the same
            // number.
            CRdc = toDouble(row, EColumnIndex.C_Rd_c);
            // The match is case-sensitive, so "ja" anywhere in cell 9 gives true but "Ja" alone
            // gives false; a blank cell gives an empty string and therefore false.
            Erdbeben = row[9].ToString().Contains("ja");
            // Nine entries in a fixed order: the static value first, then eight ranges. IndexName
            // relies on this order for its labels, so any insertion here must be mirrored there.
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

            // ls_req and ua_req are assigned again from the fatigue columns further down, so these
            // values do not survive construction.
            ls_req = toDouble(row, EColumnIndex.l_sw);
            ua_req = toDouble(row, EColumnIndex.u_out);

            // The X and Y ratios are scaled by 100 and then passed through MathPlus.RoundUp with
            // 4, while MinRhoMoments below is only scaled; getDelta also gives MinRhoMoments a
            // looser tolerance than X and Y.
            MinRhoMomentsX = MathPlus.RoundUp(toDouble(row, EColumnIndex.min_rho_x) * 100, 4);
            MinRhoMomentsY = MathPlus.RoundUp(toDouble(row, EColumnIndex.min_rho_y) * 100, 4);
            MinRhoMoments = toDouble(row, EColumnIndex.min_rho) * 100;

            CRdc_ucrit = toDouble(row, EColumnIndex.C_Rd_c);

            // The anchorage length for the bond proof is held apart from the eight profiles, which
            // carry their own lengths.
            l_sw_BondProof = toDouble(row, EColumnIndex.VB_Ermuedung_l_sw);
            // Filled with eight profiles in order 1 to 8. Each takes its own numbered columns,
            // while v_Rdmax, v_Rdc and v_RdsyMT come from single shared columns and are the same
            // for all eight; constructor slots without a sheet column are passed as 0.
            BoundProofList = new List<IBondProofValues>();
            //Profile: 1
            var s = new ExcelBondProofValues_FatigueDesign(
                toDouble(row, EColumnIndex.VB_Ermuedung_l_u_1), 0, toDouble(row, EColumnIndex.VB_Ermuedung_u_1), 0, 0, toDouble(row, EColumnIndex.VB_Ermuedung_A_u_1), 0,
                toDouble(row, EColumnIndex.VB_Ermuedung_v_Ed_1), 0, toDouble(row, EColumnIndex.VB_Ermuedung_v_Rdmax), toDouble(row, EColumnIndex.VB_Ermuedung_v_Rdc),
                toDouble(row, EColumnIndex.VB_Ermuedung_v_RdsyFDBII_1), toDouble(row, EColumnIndex.VB_Ermuedung_v_RdsyMT), 0,
                toDouble(row, EColumnIndex.VB_Ermuedung_v_RdsyZT_1), toDouble(row, EColumnIndex.VB_Ermuedung_s_GT_1), 0, 0, 0,
                toDouble(row, EColumnIndex.VB_Ermuedung_z_1));

            // Utilisation and the two fatigue ratios are not constructor arguments and are set
            // afterwards, each ratio stored in N/mm² through its set_Value.
            s.utilisation_VRdimax = toDouble(row, EColumnIndex.VB_Ermuedung_Ausnutzung_fat_1);
            s.beta_x_Vedfat_Div_uz_Div_VRdimax.set_Value(Distributedload.N_mm2, toDouble(row, EColumnIndex.VB_Ermuedung_BetaRed_max_ved_gammaFat_DIV_VRdmax_1));
            s.k_Add_045_x_beta_x_minVedfat_Div_uz_Div_VRdimax.set_Value(Distributedload.N_mm2, toDouble(row, EColumnIndex.VB_Ermuedung_k_Betared_gammaFat_minVed_DIV_VRdmax_1));
            BoundProofList.Add(s);
            //Profile: 2
            s = new ExcelBondProofValues_FatigueDesign(
                toDouble(row, EColumnIndex.VB_Ermuedung_l_u_2), 0, toDouble(row, EColumnIndex.VB_Ermuedung_u_2), 0, 0, toDouble(row, EColumnIndex.VB_Ermuedung_A_u_2), 0,
                toDouble(row, EColumnIndex.VB_Ermuedung_v_Ed_2), 0, toDouble(row, EColumnIndex.VB_Ermuedung_v_Rdmax), toDouble(row, EColumnIndex.VB_Ermuedung_v_Rdc),
                toDouble(row, EColumnIndex.VB_Ermuedung_v_RdsyFDBII_2), toDouble(row, EColumnIndex.VB_Ermuedung_v_RdsyMT), 0,
                toDouble(row, EColumnIndex.VB_Ermuedung_v_RdsyZT_2), toDouble(row, EColumnIndex.VB_Ermuedung_s_GT_2), 0, 0, 0,
                toDouble(row, EColumnIndex.VB_Ermuedung_z_2));
            // Same pattern as profile 1, using the columns numbered 2.
            s.utilisation_VRdimax = toDouble(row, EColumnIndex.VB_Ermuedung_Ausnutzung_fat_2);
            s.beta_x_Vedfat_Div_uz_Div_VRdimax.set_Value(Distributedload.N_mm2, toDouble(row, EColumnIndex.VB_Ermuedung_BetaRed_max_ved_gammaFat_DIV_VRdmax_2));
            s.k_Add_045_x_beta_x_minVedfat_Div_uz_Div_VRdimax.set_Value(Distributedload.N_mm2, toDouble(row, EColumnIndex.VB_Ermuedung_k_Betared_gammaFat_minVed_DIV_VRdmax_2));
            BoundProofList.Add(s);
            //Profile: 3
            s = new ExcelBondProofValues_FatigueDesign(
                toDouble(row, EColumnIndex.VB_Ermuedung_l_u_3), 0, toDouble(row, EColumnIndex.VB_Ermuedung_u_3), 0, 0, toDouble(row, EColumnIndex.VB_Ermuedung_A_u_3), 0,
                toDouble(row, EColumnIndex.VB_Ermuedung_v_Ed_3), 0, toDouble(row, EColumnIndex.VB_Ermuedung_v_Rdmax), toDouble(row, EColumnIndex.VB_Ermuedung_v_Rdc),
                toDouble(row, EColumnIndex.VB_Ermuedung_v_RdsyFDBII_3), toDouble(row, EColumnIndex.VB_Ermuedung_v_RdsyMT), 0,
                toDouble(row, EColumnIndex.VB_Ermuedung_v_RdsyZT_3), toDouble(row, EColumnIndex.VB_Ermuedung_s_GT_3), 0, 0, 0,
                toDouble(row, EColumnIndex.VB_Ermuedung_z_3));
            // Same pattern as profile 1, using the columns numbered 3.
            s.utilisation_VRdimax = toDouble(row, EColumnIndex.VB_Ermuedung_Ausnutzung_fat_3);
            s.beta_x_Vedfat_Div_uz_Div_VRdimax.set_Value(Distributedload.N_mm2, toDouble(row, EColumnIndex.VB_Ermuedung_BetaRed_max_ved_gammaFat_DIV_VRdmax_3));
            s.k_Add_045_x_beta_x_minVedfat_Div_uz_Div_VRdimax.set_Value(Distributedload.N_mm2, toDouble(row, EColumnIndex.VB_Ermuedung_k_Betared_gammaFat_minVed_DIV_VRdmax_3));
            BoundProofList.Add(s);
            //Profile: 4
            s = new ExcelBondProofValues_FatigueDesign(
                toDouble(row, EColumnIndex.VB_Ermuedung_l_u_4), 0, toDouble(row, EColumnIndex.VB_Ermuedung_u_4), 0, 0, toDouble(row, EColumnIndex.VB_Ermuedung_A_u_4), 0,
                toDouble(row, EColumnIndex.VB_Ermuedung_v_Ed_4), 0, toDouble(row, EColumnIndex.VB_Ermuedung_v_Rdmax), toDouble(row, EColumnIndex.VB_Ermuedung_v_Rdc),
                toDouble(row, EColumnIndex.VB_Ermuedung_v_RdsyFDBII_4), toDouble(row, EColumnIndex.VB_Ermuedung_v_RdsyMT), 0,
                toDouble(row, EColumnIndex.VB_Ermuedung_v_RdsyZT_4), toDouble(row, EColumnIndex.VB_Ermuedung_s_GT_4), 0, 0, 0,
                toDouble(row, EColumnIndex.VB_Ermuedung_z_4));
            // Same pattern as profile 1, using the columns numbered 4.
            s.utilisation_VRdimax = toDouble(row, EColumnIndex.VB_Ermuedung_Ausnutzung_fat_4);
            s.beta_x_Vedfat_Div_uz_Div_VRdimax.set_Value(Distributedload.N_mm2, toDouble(row, EColumnIndex.VB_Ermuedung_BetaRed_max_ved_gammaFat_DIV_VRdmax_4));
            s.k_Add_045_x_beta_x_minVedfat_Div_uz_Div_VRdimax.set_Value(Distributedload.N_mm2, toDouble(row, EColumnIndex.VB_Ermuedung_k_Betared_gammaFat_minVed_DIV_VRdmax_4));
            BoundProofList.Add(s);
            //Profile: 5
            s = new ExcelBondProofValues_FatigueDesign(
                toDouble(row, EColumnIndex.VB_Ermuedung_l_u_5), 0, toDouble(row, EColumnIndex.VB_Ermuedung_u_5), 0, 0, toDouble(row, EColumnIndex.VB_Ermuedung_A_u_5), 0,
                toDouble(row, EColumnIndex.VB_Ermuedung_v_Ed_5), 0, toDouble(row, EColumnIndex.VB_Ermuedung_v_Rdmax), toDouble(row, EColumnIndex.VB_Ermuedung_v_Rdc),
                toDouble(row, EColumnIndex.VB_Ermuedung_v_RdsyFDBII_5), toDouble(row, EColumnIndex.VB_Ermuedung_v_RdsyMT), 0,
                 toDouble(row, EColumnIndex.VB_Ermuedung_v_RdsyZT_5), toDouble(row, EColumnIndex.VB_Ermuedung_s_GT_5), 0, 0, 0,
                toDouble(row, EColumnIndex.VB_Ermuedung_z_5));
            // Same pattern as profile 1, using the columns numbered 5.
            s.utilisation_VRdimax = toDouble(row, EColumnIndex.VB_Ermuedung_Ausnutzung_fat_5);
            s.beta_x_Vedfat_Div_uz_Div_VRdimax.set_Value(Distributedload.N_mm2, toDouble(row, EColumnIndex.VB_Ermuedung_BetaRed_max_ved_gammaFat_DIV_VRdmax_5));
            s.k_Add_045_x_beta_x_minVedfat_Div_uz_Div_VRdimax.set_Value(Distributedload.N_mm2, toDouble(row, EColumnIndex.VB_Ermuedung_k_Betared_gammaFat_minVed_DIV_VRdmax_5));
            BoundProofList.Add(s);
            //Profile: 6
            s = new ExcelBondProofValues_FatigueDesign(
                toDouble(row, EColumnIndex.VB_Ermuedung_l_u_6), 0, toDouble(row, EColumnIndex.VB_Ermuedung_u_6), 0, 0, toDouble(row, EColumnIndex.VB_Ermuedung_A_u_6), 0,
                toDouble(row, EColumnIndex.VB_Ermuedung_v_Ed_6), 0, toDouble(row, EColumnIndex.VB_Ermuedung_v_Rdmax), toDouble(row, EColumnIndex.VB_Ermuedung_v_Rdc),
                toDouble(row, EColumnIndex.VB_Ermuedung_v_RdsyFDBII_6), toDouble(row, EColumnIndex.VB_Ermuedung_v_RdsyMT), 0,
                toDouble(row, EColumnIndex.VB_Ermuedung_v_RdsyZT_6), toDouble(row, EColumnIndex.VB_Ermuedung_s_GT_6), 0, 0, 0,
                toDouble(row, EColumnIndex.VB_Ermuedung_z_6));
            // Same pattern as profile 1, using the columns numbered 6.
            s.utilisation_VRdimax = toDouble(row, EColumnIndex.VB_Ermuedung_Ausnutzung_fat_6);
            s.beta_x_Vedfat_Div_uz_Div_VRdimax.set_Value(Distributedload.N_mm2, toDouble(row, EColumnIndex.VB_Ermuedung_BetaRed_max_ved_gammaFat_DIV_VRdmax_6));
            s.k_Add_045_x_beta_x_minVedfat_Div_uz_Div_VRdimax.set_Value(Distributedload.N_mm2, toDouble(row, EColumnIndex.VB_Ermuedung_k_Betared_gammaFat_minVed_DIV_VRdmax_6));
            BoundProofList.Add(s);
            //Profile: 7
            s = new ExcelBondProofValues_FatigueDesign(
                toDouble(row, EColumnIndex.VB_Ermuedung_l_u_7), 0, toDouble(row, EColumnIndex.VB_Ermuedung_u_7), 0, 0, toDouble(row, EColumnIndex.VB_Ermuedung_A_u_7), 0,
                toDouble(row, EColumnIndex.VB_Ermuedung_v_Ed_7), 0, toDouble(row, EColumnIndex.VB_Ermuedung_v_Rdmax), toDouble(row, EColumnIndex.VB_Ermuedung_v_Rdc),
                toDouble(row, EColumnIndex.VB_Ermuedung_v_RdsyFDBII_7), toDouble(row, EColumnIndex.VB_Ermuedung_v_RdsyMT), 0,
                toDouble(row, EColumnIndex.VB_Ermuedung_v_RdsyZT_7), toDouble(row, EColumnIndex.VB_Ermuedung_s_GT_7), 0, 0, 0,
                toDouble(row, EColumnIndex.VB_Ermuedung_z_7));
            // Same pattern as profile 1, using the columns numbered 7.
            s.utilisation_VRdimax = toDouble(row, EColumnIndex.VB_Ermuedung_Ausnutzung_fat_7);
            s.beta_x_Vedfat_Div_uz_Div_VRdimax.set_Value(Distributedload.N_mm2, toDouble(row, EColumnIndex.VB_Ermuedung_BetaRed_max_ved_gammaFat_DIV_VRdmax_7));
            s.k_Add_045_x_beta_x_minVedfat_Div_uz_Div_VRdimax.set_Value(Distributedload.N_mm2, toDouble(row, EColumnIndex.VB_Ermuedung_k_Betared_gammaFat_minVed_DIV_VRdmax_7));
            BoundProofList.Add(s);
            //Profile: 8
            s = new ExcelBondProofValues_FatigueDesign(
                 toDouble(row, EColumnIndex.VB_Ermuedung_l_u_8), 0, toDouble(row, EColumnIndex.VB_Ermuedung_u_8), 0, 0, toDouble(row, EColumnIndex.VB_Ermuedung_A_u_8), 0,
                toDouble(row, EColumnIndex.VB_Ermuedung_v_Ed_8), 0, toDouble(row, EColumnIndex.VB_Ermuedung_v_Rdmax), toDouble(row, EColumnIndex.VB_Ermuedung_v_Rdc),
                toDouble(row, EColumnIndex.VB_Ermuedung_v_RdsyFDBII_8), toDouble(row, EColumnIndex.VB_Ermuedung_v_RdsyMT), 0,
                toDouble(row, EColumnIndex.VB_Ermuedung_v_RdsyZT_8), toDouble(row, EColumnIndex.VB_Ermuedung_s_GT_8), 0, 0, 0,
                toDouble(row, EColumnIndex.VB_Ermuedung_z_8));
            // Same pattern as profile 1, using the columns numbered 8.
            s.utilisation_VRdimax = toDouble(row, EColumnIndex.VB_Ermuedung_Ausnutzung_fat_8);
            s.beta_x_Vedfat_Div_uz_Div_VRdimax.set_Value(Distributedload.N_mm2, toDouble(row, EColumnIndex.VB_Ermuedung_BetaRed_max_ved_gammaFat_DIV_VRdmax_8));
            s.k_Add_045_x_beta_x_minVedfat_Div_uz_Div_VRdimax.set_Value(Distributedload.N_mm2, toDouble(row, EColumnIndex.VB_Ermuedung_k_Betared_gammaFat_minVed_DIV_VRdmax_8));
            BoundProofList.Add(s);

            // Ermuedung
            IsFatigueDesign = toInt(row, EColumnIndex.Method) > 0;
            // Fatigue shear forces get the same MN-to-N conversion as VEd.
            Min_VEd_fat = Pointload.Convert(toDouble(row, EColumnIndex.min_Ved), Pointload.MN, Pointload.N);
            Max_VEd_fat = Pointload.Convert(toDouble(row, EColumnIndex.max_Ved), Pointload.MN, Pointload.N);
            // An integer parse, so a cycle count written with a decimal or grouping separator, or
            // one beyond int range, becomes 0.
            NumberOfLoadCycles = toInt(row, EColumnIndex.Lastwechselzahl);
            k_Fat_VRdc = toDouble(row, EColumnIndex.kFat_VRd_c);
            beta_x_max_Ved_Div_VRdc = toDouble(row, EColumnIndex.beta_x_max_Ved_Div_VRd_c);
            k_Add_045_x_beta_x_minVed_Div_VRdc = toDouble(row, EColumnIndex.k_Add_0Dot45_x_beta_x_min_Ved_Div_VRd_c);
            k_Fat_VRdmax = toDouble(row, EColumnIndex.kFat_VRd_max);
            beta_x_max_Ved_Div_VRdmax = toDouble(row, EColumnIndex.beta_x_max_Ved_Div_VRd_max);
            k_Add_045_x_beta_x_minVed_Div_VRdmax = toDouble(row, EColumnIndex.k_Add_0Dot45_x_beta_x_min_Ved_Div_VRd_max);
            betaRed_x_max_Ved_Div_VRdc_out = toDouble(row, EColumnIndex.beta_x_max_Ved_Div_VRd_out);
            k_Add_045_x_betaRed_x_minVed_Div_VRdc_out = toDouble(row, EColumnIndex.k_Add_0Dot45_x_beta_x_min_Ved_Div_VRd_out);
            Gamma_fat = toDouble(row, EColumnIndex.Gamma_fat);
            Delta_Sk = toDouble(row, EColumnIndex.Delta_Sk);
            // Replaces the ls_req and ua_req values read earlier, so after construction both hold
            // the fatigue-column results.
            ls_req = toDouble(row, EColumnIndex.ls_fat);
            ua_req = toDouble(row, EColumnIndex.uout_fat);

            // Replaces the earlier text-based result: only a utilisation above 1.0001 counts, so
            // 1.00005 gives false and 1.0002 gives true.
            Is_As_necessary = toDouble(row, EColumnIndex.Ausnutzung_VRd_c_fat) > 1.0001;
            // For example, a sheet value of 5.2 is stored as 520.
            As_req_fat = toDouble(row, EColumnIndex.erf_As_fat) * 100; // A_s*100, da in workflow die division dann vorgenommen wird

        }

        #region Properties

        public string Name { get; set; }

        /// <summary>
        /// Set only in the constructor from the digits of Name.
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
        /// Either -1, when cell 83 reports no proof or a division error, or the default 0.
        /// </summary>
        public double AsC { get; set; }

        public bool Erdbeben { get; set; }

        public double V_min { get; set; }

        public double MinRhoMomentsX { get; set; }

        public double MinRhoMomentsY { get; set; }

        public double MinRhoMoments { get; set; }

        /// <summary>
        /// Holds exactly eight profiles after construction, in profile order 1 to 8.
        /// </summary>
        public IList<IBondProofValues> BoundProofList { get; set; }
        public double l_sw_BondProof { get; set; }

        // Ermüdung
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

        #region Methods


        /// <summary>
        /// Returns the allowed deviation when a computed value is compared with the value taken
        /// from the sheet. Keys are compared as exact, case-sensitive strings, so a misspelled or
        /// unlisted name falls through to the default of 0.1.
        /// </summary>
        public double getDelta(string propertyName, double value)
        {
            switch (propertyName)
            {
                // Fixed absolute tolerances for small ratio values; the X and Y rho values, which
                // go through RoundUp, get ten times less room than MinRhoMoments.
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
                    // A relative tolerance becomes 0 when the expected value is 0, and negative
                    // when the value is negative, so callers comparing those
                    // values need an exact match or the absolute value.
                    return value * 0.0001;

                // Relative tolerance with the same sign behaviour as the group above, e.g. an
                // expected 2000 gives 0.2.
                case "ACrit1":
                case "Acrit":
                    return value * 0.0001;

                // The absolute value keeps the tolerance positive, so AsC's -1 marker gives 0.0001
                // rather than -0.0001; an expected 0 still gives a tolerance of 0.
                case "AsReq":
                case "AsC":
                    return Math.Abs(value) * 0.0001;
                // Fixed absolute tolerances; "dui" allows 0.2 in either direction regardless of
                // magnitude.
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
        /// Turns an index into As_Req into a label matching the sheet's column headings; for any
        /// other property name, or an AsReq index outside 0 to 8, the index is returned as plain
        /// text, e.g. 9 gives "9".
        /// </summary>
        public string IndexName(string propertyName, int index)
        {
            if (propertyName == "AsReq")
            {
                switch (index)
                {
                    // Index 0 is the static value; indices 1 to 8 are the ranges in the order
                    // As_Req was filled in the constructor.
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

        #region nice extension methods

        /// <summary>
        /// Casts the enum to its underlying integer, so each EColumnIndex value must equal the
        /// zero-based column position in the row.
        /// </summary>
        private double toDouble(DataRow row, EColumnIndex index)
        {
            return toDouble(row, (int)index);
        }

        /// <summary>
        /// Returns 0 for a DBNull cell, for text that does not parse, and for any exception such as
        /// an out-of-range index, so a wrong column silently reads as 0 rather than failing.
        /// </summary>
        private double toDouble(DataRow row, int index)
        {
            try
            {
                double val;
                // Parsing uses the current culture's number format, so "0,5" reads as 0.5 under a
                // comma-decimal culture but fails, and becomes 0, under one that uses a point.
                if ((row[index].GetType() != typeof(DBNull)) &&
                    double.TryParse(row[index].ToString(), System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.CurrentCulture.NumberFormat, out val))
                {
                    return val;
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

        private int toInt(DataRow row, int index)
        {
            int val;
            // Integer style accepts only optional sign and surrounding whitespace, so "8.0" or
            // "1.000" under a grouping culture yields 0.
            if (int.TryParse(row[index].ToString(),
                System.Globalization.NumberStyles.Integer, System.Globalization.CultureInfo.CurrentCulture.NumberFormat, out val))
            {
                return val;
            }
            return 0;
        }
        #endregion
    }
}
