using Pririra.Calculation.ETA;
using SellaVia.Math;
using SellaVia.Measurement;
using ProFi.Contracts;
using System;
using System.Collections.Generic;
using System.Data;
using System.Globalization;
using System.Linq;
using System.Text.RegularExpressions;

namespace Pririra.ExcelUnitTests.ETA_A_Fatigue
{
    public class ExcelPosition
    {
        /// <summary>
        /// Every value is read once here, top to bottom; the object holds no other state and
        /// nothing is recomputed after construction.
        /// </summary>
        public ExcelPosition(int excelRowId, DataRow row)
        {
            // The cast throws InvalidCastException when column 1 is empty (DBNull) or not a
            // string, so a row without a name cannot be loaded.
            Name = (string)row[1];
            // The pattern takes the first run of one to four digits, e.g. "Pos 12a" gives "12" and
            // then 12, and "12345" gives "1234". A name with no digit yields an empty string, on
            // which Convert.ToInt16 throws FormatException.
            PositionNumber = System.Convert.ToInt16(Regex.Match(Name, @"\d\d?\d?\d?").Value);

            //Stahibetonwerte 
            roh = toDouble(row, EColumnIndex.rho_l) * 100;
            // All spaces are removed, so "C 30/37" becomes "C30/37". Like Name, this cast throws
            // when column 12 is DBNull.
            Concrete = ((string)row[12]).Replace(" ", "");

            //Durchstanzberichnung
            h = toDouble(row, EColumnIndex.h);
            d = toDouble(row, EColumnIndex.d_m);
            hA_PenetrationDepth = toDouble(row, EColumnIndex.h_a);
            // The Fall column picks how the a and b columns map onto the a and b properties; toInt
            // returns 0 for an empty or non-integer cell, which falls to the default branch.
            switch (toInt(row, EColumnIndex.Fall))
            {
                // Case 8 copies column b into both a and b, so column a is not read at all.
                case 8:
                    a = toDouble(row, EColumnIndex.b);
                    b = a;
                    break;
                // Case 9 swaps the two columns: a comes from column b and b from column a.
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

            // Read separately from u0 above; the two values come from different columns.
            u0_VRd_max = toDouble(row, EColumnIndex.u0_VRd_max);

            co = toDouble(row, EColumnIndex.c_nom_o);
            cu = toDouble(row, EColumnIndex.c_nom_u);

            // VEd
            VEd = Pointload.Convert(toDouble(row, EColumnIndex.V_Ed), Pointload.MN, Pointload.N);

            // BetaRed_req
            BetaRed_req = toDouble(row, EColumnIndex.beta_red);

            //BetaFactor
            BetaFactor = toDouble(row, EColumnIndex.beta);

            //u1
            u1 = toDouble(row, EColumnIndex.u_1);

            //VRdc
            VRdc = Pointload.Convert(toDouble(row, EColumnIndex.V_Rdc_Div_1_A_crit_A_F), Pointload.MN, Pointload.N);

            //VRdmax
            VRdmax = Pointload.Convert(toDouble(row, EColumnIndex.V_Rd_max), Pointload.MN, Pointload.N);

            //VRdmax_u0
            VRdmax_u0 = Pointload.Convert(toDouble(row, EColumnIndex.V_Rd_max_u0), Pointload.MN, Pointload.N);


            // A_s erforderlich?
            Is_As_necessary = (String.Equals("Ja!", Convert.ToString(row[83]), StringComparison.CurrentCultureIgnoreCase) |
                              row[83].ToString().Contains("Kein Nachweis möglich"));

            // Non-short-circuit | evaluates all three tests. "Kein Nachweis möglich" sets both
            // Is_As_necessary above and AsC here, and these Contains checks are case-sensitive,
            // unlike the "Ja!" comparison.
            if ((row[83].ToString().Contains("Kein Nachweis möglich")) |
            (row[83].ToString().Contains("Nein")) |
            (row[83].ToString().Contains("#DIV")))
            {
                // AsC is assigned only in this branch; otherwise it keeps the default 0, so 0 and
                // -1 are the only values the constructor can give it.
                AsC = -1;
            }

            // Scaled by one million, e.g. 0.25 in the sheet becomes 250000.
            V_min = (toDouble(row, EColumnIndex.V_min) * 1000000);

            //CRdc
            CRdc = toDouble(row, EColumnIndex.C_Rd_c);

            // Erdbeben
            Erdbeben = (row[9].ToString().Contains("ja"));

            #region 2021 03: Prüfvorgabe 
            // The nine values are added in a fixed order that IndexName mirrors: index 0 is the
            // stat. value and indices 1 to 8 are the bands.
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
            // This value and ua_req below are replaced unconditionally by the fatigue columns near
            // the end of the constructor.
            ls_req = toDouble(row, EColumnIndex.l_sw);
            ua_req = toDouble(row, EColumnIndex.u_out);

            // Scaled by 100 and then passed through MathPlus.RoundUp with 4, while MinRhoMoments
            // below is only scaled.
            MinRhoMomentsX = MathPlus.RoundUp(toDouble(row, EColumnIndex.min_rho_x) * 100, 4);
            MinRhoMomentsY = MathPlus.RoundUp(toDouble(row, EColumnIndex.min_rho_y) * 100, 4);
            MinRhoMoments = toDouble(row, EColumnIndex.min_rho) * 100;

            // Reads the same C_Rd_c column as CRdc, so both properties start equal.
            CRdc_ucrit = toDouble(row, EColumnIndex.C_Rd_c);
            #endregion

            #region 04/2021 untercritisch mit Verbund
            // Eight bond-proof entries follow, each built the same way from its own numbered
            // column set (1 to 8).
            l_sw_BondProof = toDouble(row, EColumnIndex.VB_Ermuedung_l_sw);
            BoundProofList = new List<IBondProofValues>();
            // The one variable is reused for all eight entries; each instance is added to the list
            // before the next one replaces it.
            ExcelBondProofValues_FatigueDesign item = null;
            //Verbundnachweis im Ermuedungsteil
            item = new ExcelBondProofValues_FatigueDesign(
            toDouble(row, EColumnIndex.VB_Ermuedung_l_u_1),
            0,
            toDouble(row, EColumnIndex.VB_Ermuedung_u_1),
            0,
            0,
            toDouble(row, EColumnIndex.VB_Ermuedung_A_u_1),
            0,
            toDouble(row, EColumnIndex.VB_Ermuedung_v_Ed_1),
            0,
            toDouble(row, EColumnIndex.VB_Ermuedung_v_Rdmax),
            toDouble(row, EColumnIndex.VB_Ermuedung_v_Rdc),
            toDouble(row, EColumnIndex.VB_Ermuedung_v_RdsyFDBII_1),
            toDouble(row, EColumnIndex.VB_Ermuedung_v_RdsyMT),
            0,
            toDouble(row, EColumnIndex.VB_Ermuedung_v_RdsyZT_1),
            toDouble(row, EColumnIndex.VB_Ermuedung_s_GT_1),
            0, 0, 0,
            toDouble(row, EColumnIndex.VB_Ermuedung_z_1));

            // These three values are not constructor arguments, so they are set after
            // construction; the last two are written through an indexer keyed by
            // Distributedload.N_mm2.
            item.utilisation_VRdimax = toDouble(row, EColumnIndex.VB_Ermuedung_Ausnutzung_fat_1);
            item.beta_x_Vedfat_Div_uz_Div_VRdimax[Distributedload.N_mm2] = toDouble(row, EColumnIndex.VB_Ermuedung_BetaRed_max_ved_gammaFat_DIV_VRdmax_1);
            item.k_Add_045_x_beta_x_minVedfat_Div_uz_Div_VRdimax[Distributedload.N_mm2] = toDouble(row, EColumnIndex.VB_Ermuedung_k_Betared_gammaFat_minVed_DIV_VRdmax_1);
            // Entry 1 goes into list position 0; list order follows the column number.
            BoundProofList.Add(item);

            item = new ExcelBondProofValues_FatigueDesign(
            toDouble(row, EColumnIndex.VB_Ermuedung_l_u_2),
            0,
            toDouble(row, EColumnIndex.VB_Ermuedung_u_2),
            0,
            0,
            toDouble(row, EColumnIndex.VB_Ermuedung_A_u_2),
            0,
            toDouble(row, EColumnIndex.VB_Ermuedung_v_Ed_2),
            0,
            toDouble(row, EColumnIndex.VB_Ermuedung_v_Rdmax),
            toDouble(row, EColumnIndex.VB_Ermuedung_v_Rdc),
            toDouble(row, EColumnIndex.VB_Ermuedung_v_RdsyFDBII_2),
            toDouble(row, EColumnIndex.VB_Ermuedung_v_RdsyMT),
            0,
            toDouble(row, EColumnIndex.VB_Ermuedung_v_RdsyZT_2),
            toDouble(row, EColumnIndex.VB_Ermuedung_s_GT_2),
            0, 0, 0,
            toDouble(row, EColumnIndex.VB_Ermuedung_z_2));

            item.utilisation_VRdimax = toDouble(row, EColumnIndex.VB_Ermuedung_Ausnutzung_fat_2);
            item.beta_x_Vedfat_Div_uz_Div_VRdimax[Distributedload.N_mm2] = toDouble(row, EColumnIndex.VB_Ermuedung_BetaRed_max_ved_gammaFat_DIV_VRdmax_2);
            item.k_Add_045_x_beta_x_minVedfat_Div_uz_Div_VRdimax[Distributedload.N_mm2] = toDouble(row, EColumnIndex.VB_Ermuedung_k_Betared_gammaFat_minVed_DIV_VRdmax_2);
            BoundProofList.Add(item);

            item = new ExcelBondProofValues_FatigueDesign(
            toDouble(row, EColumnIndex.VB_Ermuedung_l_u_3),
            0,
            toDouble(row, EColumnIndex.VB_Ermuedung_u_3),
            0,
            0,
            toDouble(row, EColumnIndex.VB_Ermuedung_A_u_3),
            0,
            toDouble(row, EColumnIndex.VB_Ermuedung_v_Ed_3),
            0,
            toDouble(row, EColumnIndex.VB_Ermuedung_v_Rdmax),
            toDouble(row, EColumnIndex.VB_Ermuedung_v_Rdc),
            toDouble(row, EColumnIndex.VB_Ermuedung_v_RdsyFDBII_3),
            toDouble(row, EColumnIndex.VB_Ermuedung_v_RdsyMT),
            0,
            toDouble(row, EColumnIndex.VB_Ermuedung_v_RdsyZT_3),
            toDouble(row, EColumnIndex.VB_Ermuedung_s_GT_3),
            0, 0, 0,
            toDouble(row, EColumnIndex.VB_Ermuedung_z_3));

            item.utilisation_VRdimax = toDouble(row, EColumnIndex.VB_Ermuedung_Ausnutzung_fat_3);
            item.beta_x_Vedfat_Div_uz_Div_VRdimax[Distributedload.N_mm2] = toDouble(row, EColumnIndex.VB_Ermuedung_BetaRed_max_ved_gammaFat_DIV_VRdmax_3);
            item.k_Add_045_x_beta_x_minVedfat_Div_uz_Div_VRdimax[Distributedload.N_mm2] = toDouble(row, EColumnIndex.VB_Ermuedung_k_Betared_gammaFat_minVed_DIV_VRdmax_3);
            BoundProofList.Add(item);

            item = new ExcelBondProofValues_FatigueDesign(
            toDouble(row, EColumnIndex.VB_Ermuedung_l_u_4),
            0,
            toDouble(row, EColumnIndex.VB_Ermuedung_u_4),
            0,
            0,
            toDouble(row, EColumnIndex.VB_Ermuedung_A_u_4),
            0,
            toDouble(row, EColumnIndex.VB_Ermuedung_v_Ed_4),
            0,
            toDouble(row, EColumnIndex.VB_Ermuedung_v_Rdmax),
            toDouble(row, EColumnIndex.VB_Ermuedung_v_Rdc),
            toDouble(row, EColumnIndex.VB_Ermuedung_v_RdsyFDBII_4),
            toDouble(row, EColumnIndex.VB_Ermuedung_v_RdsyMT),
            0,
            toDouble(row, EColumnIndex.VB_Ermuedung_v_RdsyZT_4),
            toDouble(row, EColumnIndex.VB_Ermuedung_s_GT_4),
            0, 0, 0,
            toDouble(row, EColumnIndex.VB_Ermuedung_z_4));

            item.utilisation_VRdimax = toDouble(row, EColumnIndex.VB_Ermuedung_Ausnutzung_fat_4);
            item.beta_x_Vedfat_Div_uz_Div_VRdimax[Distributedload.N_mm2] = toDouble(row, EColumnIndex.VB_Ermuedung_BetaRed_max_ved_gammaFat_DIV_VRdmax_4);
            item.k_Add_045_x_beta_x_minVedfat_Div_uz_Div_VRdimax[Distributedload.N_mm2] = toDouble(row, EColumnIndex.VB_Ermuedung_k_Betared_gammaFat_minVed_DIV_VRdmax_4);
            BoundProofList.Add(item);

            item = new ExcelBondProofValues_FatigueDesign(
            toDouble(row, EColumnIndex.VB_Ermuedung_l_u_5),
            0,
            toDouble(row, EColumnIndex.VB_Ermuedung_u_5),
            0,
            0,
            toDouble(row, EColumnIndex.VB_Ermuedung_A_u_5),
            0,
            toDouble(row, EColumnIndex.VB_Ermuedung_v_Ed_5),
            0,
            toDouble(row, EColumnIndex.VB_Ermuedung_v_Rdmax),
            toDouble(row, EColumnIndex.VB_Ermuedung_v_Rdc),
            toDouble(row, EColumnIndex.VB_Ermuedung_v_RdsyFDBII_5),
            toDouble(row, EColumnIndex.VB_Ermuedung_v_RdsyMT),
            0,
            toDouble(row, EColumnIndex.VB_Ermuedung_v_RdsyZT_5),
            toDouble(row, EColumnIndex.VB_Ermuedung_s_GT_5),
            0, 0, 0,
            toDouble(row, EColumnIndex.VB_Ermuedung_z_5));

            item.utilisation_VRdimax = toDouble(row, EColumnIndex.VB_Ermuedung_Ausnutzung_fat_5);
            item.beta_x_Vedfat_Div_uz_Div_VRdimax[Distributedload.N_mm2] = toDouble(row, EColumnIndex.VB_Ermuedung_BetaRed_max_ved_gammaFat_DIV_VRdmax_5);
            item.k_Add_045_x_beta_x_minVedfat_Div_uz_Div_VRdimax[Distributedload.N_mm2] = toDouble(row, EColumnIndex.VB_Ermuedung_k_Betared_gammaFat_minVed_DIV_VRdmax_5);
            BoundProofList.Add(item);

            item = new ExcelBondProofValues_FatigueDesign(
            toDouble(row, EColumnIndex.VB_Ermuedung_l_u_6),
            0,
            toDouble(row, EColumnIndex.VB_Ermuedung_u_6),
            0,
            0,
            toDouble(row, EColumnIndex.VB_Ermuedung_A_u_6),
            0,
            toDouble(row, EColumnIndex.VB_Ermuedung_v_Ed_6),
            0,
            toDouble(row, EColumnIndex.VB_Ermuedung_v_Rdmax),
            toDouble(row, EColumnIndex.VB_Ermuedung_v_Rdc),
            toDouble(row, EColumnIndex.VB_Ermuedung_v_RdsyFDBII_6),
            toDouble(row, EColumnIndex.VB_Ermuedung_v_RdsyMT),
            0,
            toDouble(row, EColumnIndex.VB_Ermuedung_v_RdsyZT_6),
            toDouble(row, EColumnIndex.VB_Ermuedung_s_GT_6),
            0, 0, 0,
            toDouble(row, EColumnIndex.VB_Ermuedung_z_6));

            item.utilisation_VRdimax = toDouble(row, EColumnIndex.VB_Ermuedung_Ausnutzung_fat_6);
            item.beta_x_Vedfat_Div_uz_Div_VRdimax[Distributedload.N_mm2] = toDouble(row, EColumnIndex.VB_Ermuedung_BetaRed_max_ved_gammaFat_DIV_VRdmax_6);
            item.k_Add_045_x_beta_x_minVedfat_Div_uz_Div_VRdimax[Distributedload.N_mm2] = toDouble(row, EColumnIndex.VB_Ermuedung_k_Betared_gammaFat_minVed_DIV_VRdmax_6);
            BoundProofList.Add(item);

            item = new ExcelBondProofValues_FatigueDesign(
            toDouble(row, EColumnIndex.VB_Ermuedung_l_u_7),
            0,
            toDouble(row, EColumnIndex.VB_Ermuedung_u_7),
            0,
            0,
            toDouble(row, EColumnIndex.VB_Ermuedung_A_u_7),
            0,
            toDouble(row, EColumnIndex.VB_Ermuedung_v_Ed_7),
            0,
            toDouble(row, EColumnIndex.VB_Ermuedung_v_Rdmax),
            toDouble(row, EColumnIndex.VB_Ermuedung_v_Rdc),
            toDouble(row, EColumnIndex.VB_Ermuedung_v_RdsyFDBII_7),
            toDouble(row, EColumnIndex.VB_Ermuedung_v_RdsyMT),
            0,
            toDouble(row, EColumnIndex.VB_Ermuedung_v_RdsyZT_7),
            toDouble(row, EColumnIndex.VB_Ermuedung_s_GT_7),
            0, 0, 0,
            toDouble(row, EColumnIndex.VB_Ermuedung_z_7));

            item.utilisation_VRdimax = toDouble(row, EColumnIndex.VB_Ermuedung_Ausnutzung_fat_7);
            item.beta_x_Vedfat_Div_uz_Div_VRdimax[Distributedload.N_mm2] = toDouble(row, EColumnIndex.VB_Ermuedung_BetaRed_max_ved_gammaFat_DIV_VRdmax_7);
            item.k_Add_045_x_beta_x_minVedfat_Div_uz_Div_VRdimax[Distributedload.N_mm2] = toDouble(row, EColumnIndex.VB_Ermuedung_k_Betared_gammaFat_minVed_DIV_VRdmax_7);
            BoundProofList.Add(item);

            item = new ExcelBondProofValues_FatigueDesign(
            toDouble(row, EColumnIndex.VB_Ermuedung_l_u_8),
            0,
            toDouble(row, EColumnIndex.VB_Ermuedung_u_8),
            0,
            0,
            toDouble(row, EColumnIndex.VB_Ermuedung_A_u_8),
            0,
            toDouble(row, EColumnIndex.VB_Ermuedung_v_Ed_8),
            0,
            toDouble(row, EColumnIndex.VB_Ermuedung_v_Rdmax),
            toDouble(row, EColumnIndex.VB_Ermuedung_v_Rdc),
            toDouble(row, EColumnIndex.VB_Ermuedung_v_RdsyFDBII_8),
            toDouble(row, EColumnIndex.VB_Ermuedung_v_RdsyMT),
            0,
            toDouble(row, EColumnIndex.VB_Ermuedung_v_RdsyZT_8),
            toDouble(row, EColumnIndex.VB_Ermuedung_s_GT_8),
            0, 0, 0,
            toDouble(row, EColumnIndex.VB_Ermuedung_z_8));

            item.utilisation_VRdimax = toDouble(row, EColumnIndex.VB_Ermuedung_Ausnutzung_fat_8);
            item.beta_x_Vedfat_Div_uz_Div_VRdimax[Distributedload.N_mm2] = toDouble(row, EColumnIndex.VB_Ermuedung_BetaRed_max_ved_gammaFat_DIV_VRdmax_8);
            item.k_Add_045_x_beta_x_minVedfat_Div_uz_Div_VRdimax[Distributedload.N_mm2] = toDouble(row, EColumnIndex.VB_Ermuedung_k_Betared_gammaFat_minVed_DIV_VRdmax_8);
            // After this the list always holds exactly eight entries, even when their cells are
            // empty and every value reads as 0.
            BoundProofList.Add(item);

            #endregion

            //####Ermidungsberechnung####
            IsFatigueDesign = (toInt(row, EColumnIndex.Method) > 0);

            // Like VEd, both fatigue forces go through Pointload.Convert from MN to N.
            Min_VEd_fat = Pointload.Convert(toDouble(row, EColumnIndex.min_Ved), Pointload.MN, Pointload.N);
            Max_VEd_fat = Pointload.Convert(toDouble(row, EColumnIndex.max_Ved), Pointload.MN, Pointload.N);

            // Read with toInt, so a cell such as "2e6" or "1000.0" does not parse as an integer
            // and becomes 0.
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

            // These assignments run whether or not IsFatigueDesign is true, so the earlier l_sw
            // and u_out values never survive construction.
            ls_req = toDouble(row, EColumnIndex.ls_fat);
            ua_req = toDouble(row, EColumnIndex.uout_fat);
            // Replaces the earlier text-based flag with a numeric test; the 1.0001 threshold
            // leaves a small margin over 1, e.g. 1.00005 gives false and 1.0002 gives true.
            Is_As_necessary = ((toDouble(row, EColumnIndex.Ausnutzung_VRd_c_fat)) > 1.0001);

            // Scaled by 100 like roh and the rho minima.
            As_req_fat = (toDouble(row, EColumnIndex.erf_As_fat) * 100);
        }

        public string Name { get; set; }
        /// <summary>
        /// Get-only, so it can be set only by the constructor from the digits in Name.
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
        /// <summary>
        /// Holds the fatigue-column result, because that assignment comes last in the constructor.
        /// </summary>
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
        /// 0 unless the column-83 text matched one of the checks above, then -1.
        /// </summary>
        public double AsC { get; set; }
        public bool Erdbeben { get; set; }
        public double V_min { get; set; }
        public double MinRhoMomentsX { get; set; }
        public double MinRhoMomentsY { get; set; }

        public double MinRhoMoments { get; set; }
        /// <summary>
        /// Filled with ExcelBondProofValues_FatigueDesign instances but typed through the
        /// IBondProofValues interface.
        /// </summary>
        public IList<IBondProofValues> BoundProofList { get; set; }

        public double l_sw_BondProof { get; set; }

        //Ermüdung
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

        /// <summary>
        /// Returns the allowed deviation for the value under the given name. Some cases give a
        /// fixed absolute tolerance and others one relative to value. Matching is by exact,
        /// case-sensitive string, and any name not listed gets 0.1.
        /// </summary>
        public double getDelta(string propertyName, double value)
        {
            switch (propertyName)
            {
                // Very tight fixed tolerance; these names are compared almost exactly.
                case "BetaFak":
                case "BetaRed":
                case "BETA_red_erfls":
                case "MinRhoMomentsX":
                case "MinRhoMomentsY":
                    return 0.000001;
                case "MinRhoMoments":
                    return 0.00001;
                // Relative tolerance of 0.01 percent, e.g. value 250000 gives 25. A negative value
                // gives a negative result here.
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
                    return value*0.0001;
                // Math.Abs keeps the tolerance positive for negative inputs, e.g. AsC of -1 gives
                // 0.0001 instead of -0.0001.
                case "AsReq":
                case "AsC":
                    return Math.Abs(value)*0.0001;
                // Fixed 0.2, wider than every other case except none; the default 0.1 is smaller.
                case "dui":
                    return 0.2;
                // The tightest tolerance in the switch, smaller than the one used for the min rho
                // names.
                case "roh":
                    return 0.0000001;
                case "CRdc_ucrit":
                    return 0.0001;
                default:
                    return 0.1;
            }
        }

        /// <summary>
        /// Returns a readable label for one position of an indexed property. Only "AsReq" has
        /// labels, and they follow the order in which As_Req is filled.
        /// </summary>
        public string IndexName(string propertyName, int index)
        {
            if (propertyName == "AsReq")
            {
                switch (index)
                {
                    // Index 0 is the stat. value, not a band, which is why the band labels start
                    // at index 1.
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
                    // An index outside 0 to 8 falls back to its number as text, as does every
                    // other property name.
                    default:
                        return index.ToString();
                }
            }
            return index.ToString();
        }

        /// <summary>
        /// The enum value is cast to int and used as the column position, so each EColumnIndex
        /// member must equal its column number in the sheet.
        /// </summary>
        private double toDouble(DataRow row, EColumnIndex index)
        {
            return toDouble(row, (int)index);
        }

        /// <summary>
        /// Returns 0.0 for an empty (DBNull) cell, for text that does not parse, and for any
        /// exception thrown while reading, such as an index outside the row. A true 0 in the sheet
        /// therefore cannot be told apart from a missing value.
        /// </summary>
        private double toDouble(DataRow row, int index)
        {
            try
            {
                if (row[index].GetType() != typeof(DBNull))
                {
                    // Parsing uses the current culture's number format, so the decimal separator
                    // depends on the machine: "1,5" reads as 1.5 under a comma-decimal culture but
                    // fails under a dot-decimal one. NumberStyles.Float allows a sign, decimal
                    // point and exponent but not thousands separators.
                    if (double.TryParse(row[index].ToString(), NumberStyles.Float, CultureInfo.CurrentCulture.NumberFormat, out double parseDouble))
                    {
                        return parseDouble;
                    }
                }
            }
            catch (Exception)
            {
            }
            // Reached both when the cell is DBNull and when TryParse fails.
            return 0.0;

        }

        private int toInt(DataRow row, EColumnIndex index)
        {
            return toInt(row, (int)index);
        }

        private int toInt(DataRow row, int index)
        {
            // NumberStyles.Integer accepts only an optional sign and whitespace, so "8.0" or "8,0"
            // fails and returns 0, which sends Fall to the default branch.
            if (int.TryParse(row[index].ToString(), NumberStyles.Integer, CultureInfo.CurrentCulture.NumberFormat, out int parseInt))
            {
                return parseInt;
            }

            return 0;
        }
    }
}
