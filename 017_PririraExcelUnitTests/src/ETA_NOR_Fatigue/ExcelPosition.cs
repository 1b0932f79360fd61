using System;
using System.Collections.Generic;
using System.Data;
using System.Globalization;
using System.Text.RegularExpressions;
using ProFi.Contracts;
using SellaVia.Measurement;
using SellaVia.Math;

namespace Pririra.ExcelUnitTests.ETA_NOR_Fatigue
{
    /// <summary>
    /// Every property is filled once by the constructor from a single DataRow, and the object keeps
    /// no link to that row afterwards.
    /// </summary>
    public class ExcelPosition
    {
        /// <summary>
        /// Assignments run top to bottom, and a few properties are assigned twice; the later value
        /// wins. Is_As_necessary, ls_req and ua_req are all overwritten near the end. Columns 1 and
        /// 12 are cast straight to string, so those cells must hold text. Column 1 must also
        /// contain a digit, or PositionNumber cannot be parsed.
        /// </summary>
        public ExcelPosition(int excelRowId, DataRow row)
        {
            Name = (string)row[1];
            // The pattern takes the first run of one to four digits, so "Pos 12a" gives "12" and
            // then 12, while "Pos 12345" gives "1234". If the name has no digit, the match is
            // empty and Convert.ToInt16 throws.
            PositionNumber = Convert.ToInt16(Regex.Match(Name, @"\d\d?\d?\d?").Value);
            // The cell holds a fraction and roh is kept in percent, for example 0.0085 becomes
            // 0.85.
            roh = toDouble(row, EColumnIndex.rho_l) * 100;

            // All spaces are removed from the concrete class text, so "C 30/37" is stored as
            // "C30/37".
            Concrete = ((string)row[12]).Replace(" ", "");

            h = toDouble(row, EColumnIndex.h);
            d = toDouble(row, EColumnIndex.d_m);
            hA_PenetrationDepth = toDouble(row, EColumnIndex.h_a);
            // The Fall column decides how the two sides of the load area are read. Case 8 reads
            // only column b and uses it for both sides. Case 9 reads the b and a columns in
            // swapped order. Every other value, including a blank cell that parses as 0, reads a
            // and b as they are.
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
            u0_VRd_max = toDouble(row, EColumnIndex.u0_VRd_max);

            co = toDouble(row, EColumnIndex.c_nom_o);
            cu = toDouble(row, EColumnIndex.c_nom_u);

            // Forces in the sheet are in MN and are stored here in N, like VRdc, VRdmax, VRdmax_u0
            // and the fatigue forces further down.
            VEd = Pointload.Convert(toDouble(row, EColumnIndex.V_Ed), Pointload.MN, Pointload.N);
            BetaRed_req = toDouble(row, EColumnIndex.beta_red);
            BetaFactor = toDouble(row, EColumnIndex.beta);

            u1 = toDouble(row, EColumnIndex.u_1);

            VRdc = Pointload.Convert(toDouble(row, EColumnIndex.V_Rdc_Div_1_A_crit_A_F), Pointload.MN, Pointload.N);
            VRdmax = Pointload.Convert(toDouble(row, EColumnIndex.V_Rd_max), Pointload.MN, Pointload.N);
            VRdmax_u0 = Pointload.Convert(toDouble(row, EColumnIndex.V_Rd_max_u0), Pointload.MN, Pointload.N);

            // This first value counts as true for a case-insensitive "Ja!" or for text containing
            // "Kein Nachweis möglich". It is replaced later by the VRd,c fatigue utilisation
            // check, so only that later check is visible after construction.
            Is_As_necessary = string.Equals("Ja!", Convert.ToString(row[83]), StringComparison.CurrentCultureIgnoreCase) | row[83].ToString().Contains("Kein Nachweis möglich");

            // The single | evaluates all three Contains checks, and each check is case-sensitive.
            // If none of the texts match, AsC is never assigned and keeps its default of 0. A
            // result of -1 therefore marks a cell that holds one of these texts.
            if (row[83].ToString().Contains("Kein Nachweis möglich") | row[83].ToString().Contains("Nein") | row[83].ToString().Contains("#DIV"))
            {
                AsC = -1;
            }
            
            // V_min is scaled by 1,000,000 directly rather than through Pointload.Convert, so 0.25
            // in the sheet becomes 250000.
            V_min = toDouble(row, EColumnIndex.V_min) * 1000000;

            CRdc = toDouble(row, EColumnIndex.C_Rd_c);

            // The check is case-sensitive, so a cell reading "Ja" with a capital letter gives
            // false here.
            Erdbeben = row[9].ToString().Contains("ja") ? true : false;
            // The list always holds nine values. Index 0 is the static A_s,C value and indexes 1
            // to 8 are the ranges in ascending order. This order must match the labels returned by
            // IndexName.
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

            // The value is turned into percent and then passed to MathPlus.RoundUp with 4 as the
            // second argument. MinRhoMoments below is turned into percent without rounding.
            MinRhoMomentsX = MathPlus.RoundUp(toDouble(row, EColumnIndex.min_rho_x)*100, 4);
            MinRhoMomentsY = MathPlus.RoundUp(toDouble(row, EColumnIndex.min_rho_y)*100, 4);
            MinRhoMoments = toDouble(row, EColumnIndex.min_rho)*100;
            // This reads the same C_Rd_c column as CRdc, so both properties always start with the
            // same value.
            CRdc_ucrit = toDouble(row, EColumnIndex.C_Rd_c);
            l_sw_BondProof = toDouble(row, EColumnIndex.VB_Ermuedung_l_sw);
            // Eight bond-proof entries are built, one for each column suffix from 1 to 8, and they
            // are added in that order. Each entry takes its length, perimeter, area, v_Ed, FDBII,
            // ZT, s_GT and z values from its own suffix. The v_Rdmax, v_Rdc and v_RdsyMT columns
            // are shared by all eight. The constructor arguments written as 0 are not read from
            // the row.
            BoundProofList = new List<IBondProofValues>();
            ExcelBondProofValues_FatigueDesign buondproofvalues = new ExcelBondProofValues_FatigueDesign(toDouble(row,EColumnIndex.VB_Ermuedung_l_u_1), 0, toDouble(row, EColumnIndex.VB_Ermuedung_u_1), 0, 0, toDouble(row, EColumnIndex.VB_Ermuedung_A_u_1), 0, toDouble(row, EColumnIndex.VB_Ermuedung_v_Ed_1),0, toDouble(row, EColumnIndex.VB_Ermuedung_v_Rdmax), toDouble(row, EColumnIndex.VB_Ermuedung_v_Rdc) , toDouble(row, EColumnIndex.VB_Ermuedung_v_RdsyFDBII_1), toDouble(row, EColumnIndex.VB_Ermuedung_v_RdsyMT), 0 , toDouble(row, EColumnIndex.VB_Ermuedung_v_RdsyZT_1) , toDouble(row, EColumnIndex.VB_Ermuedung_s_GT_1) , 0 , 0 , 0, toDouble(row, EColumnIndex.VB_Ermuedung_z_1));
            // These three values are set after construction. The utilisation is set directly. The
            // other two are set through set_Value with the N/mm2 unit, so the sheet numbers are
            // taken as stresses in N/mm2.
            buondproofvalues.utilisation_VRdimax = toDouble(row, EColumnIndex.VB_Ermuedung_Ausnutzung_fat_1);
            buondproofvalues.beta_x_Vedfat_Div_uz_Div_VRdimax.set_Value(Distributedload.N_mm2, toDouble(row, EColumnIndex.VB_Ermuedung_BetaRed_max_ved_gammaFat_DIV_VRdmax_1));
            buondproofvalues.k_Add_045_x_beta_x_minVedfat_Div_uz_Div_VRdimax.set_Value(Distributedload.N_mm2, toDouble(row, EColumnIndex.VB_Ermuedung_k_Betared_gammaFat_minVed_DIV_VRdmax_1));
            BoundProofList.Add(buondproofvalues);

            buondproofvalues = new ExcelBondProofValues_FatigueDesign(toDouble(row, EColumnIndex.VB_Ermuedung_l_u_2), 0, toDouble(row, EColumnIndex.VB_Ermuedung_u_2), 0, 0, toDouble(row, EColumnIndex.VB_Ermuedung_A_u_2), 0, toDouble(row, EColumnIndex.VB_Ermuedung_v_Ed_2) , 0 , toDouble(row, EColumnIndex.VB_Ermuedung_v_Rdmax), toDouble(row, EColumnIndex.VB_Ermuedung_v_Rdc), toDouble(row, EColumnIndex.VB_Ermuedung_v_RdsyFDBII_2), toDouble(row, EColumnIndex.VB_Ermuedung_v_RdsyMT), 0 , toDouble(row, EColumnIndex.VB_Ermuedung_v_RdsyZT_2), toDouble(row, EColumnIndex.VB_Ermuedung_s_GT_2) , 0 , 0 , 0 , toDouble(row, EColumnIndex.VB_Ermuedung_z_2));
            buondproofvalues.utilisation_VRdimax = toDouble(row, EColumnIndex.VB_Ermuedung_Ausnutzung_fat_2);
            buondproofvalues.beta_x_Vedfat_Div_uz_Div_VRdimax.set_Value(Distributedload.N_mm2, toDouble(row, EColumnIndex.VB_Ermuedung_BetaRed_max_ved_gammaFat_DIV_VRdmax_2));
            buondproofvalues.k_Add_045_x_beta_x_minVedfat_Div_uz_Div_VRdimax.set_Value(Distributedload.N_mm2, toDouble(row, EColumnIndex.VB_Ermuedung_k_Betared_gammaFat_minVed_DIV_VRdmax_2));
            BoundProofList.Add(buondproofvalues);

            buondproofvalues = new ExcelBondProofValues_FatigueDesign(toDouble(row, EColumnIndex.VB_Ermuedung_l_u_3), 0, toDouble(row, EColumnIndex.VB_Ermuedung_u_3), 0, 0, toDouble(row, EColumnIndex.VB_Ermuedung_A_u_3), 0, toDouble(row, EColumnIndex.VB_Ermuedung_v_Ed_3) , 0 , toDouble(row, EColumnIndex.VB_Ermuedung_v_Rdmax), toDouble(row, EColumnIndex.VB_Ermuedung_v_Rdc), toDouble(row, EColumnIndex.VB_Ermuedung_v_RdsyFDBII_3), toDouble(row, EColumnIndex.VB_Ermuedung_v_RdsyMT), 0, toDouble(row, EColumnIndex.VB_Ermuedung_v_RdsyZT_3), toDouble(row, EColumnIndex.VB_Ermuedung_s_GT_3), 0, 0, 0, toDouble(row, EColumnIndex.VB_Ermuedung_z_3));
            buondproofvalues.utilisation_VRdimax = toDouble(row, EColumnIndex.VB_Ermuedung_Ausnutzung_fat_3);
            buondproofvalues.beta_x_Vedfat_Div_uz_Div_VRdimax.set_Value(Distributedload.N_mm2, toDouble(row, EColumnIndex.VB_Ermuedung_BetaRed_max_ved_gammaFat_DIV_VRdmax_3));
            buondproofvalues.k_Add_045_x_beta_x_minVedfat_Div_uz_Div_VRdimax.set_Value(Distributedload.N_mm2, toDouble(row, EColumnIndex.VB_Ermuedung_k_Betared_gammaFat_minVed_DIV_VRdmax_3));
            BoundProofList.Add(buondproofvalues);

            buondproofvalues = new ExcelBondProofValues_FatigueDesign(toDouble(row, EColumnIndex.VB_Ermuedung_l_u_4), 0, toDouble(row, EColumnIndex.VB_Ermuedung_u_4), 0, 0, toDouble(row, EColumnIndex.VB_Ermuedung_A_u_4), 0, toDouble(row, EColumnIndex.VB_Ermuedung_v_Ed_4) , 0 , toDouble(row, EColumnIndex.VB_Ermuedung_v_Rdmax), toDouble(row, EColumnIndex.VB_Ermuedung_v_Rdc), toDouble(row, EColumnIndex.VB_Ermuedung_v_RdsyFDBII_4), toDouble(row, EColumnIndex.VB_Ermuedung_v_RdsyMT), 0, toDouble(row, EColumnIndex.VB_Ermuedung_v_RdsyZT_4), toDouble(row, EColumnIndex.VB_Ermuedung_s_GT_4), 0, 0, 0, toDouble(row, EColumnIndex.VB_Ermuedung_z_4));
            buondproofvalues.utilisation_VRdimax = toDouble(row, EColumnIndex.VB_Ermuedung_Ausnutzung_fat_4);
            buondproofvalues.beta_x_Vedfat_Div_uz_Div_VRdimax.set_Value(Distributedload.N_mm2, toDouble(row, EColumnIndex.VB_Ermuedung_BetaRed_max_ved_gammaFat_DIV_VRdmax_4));
            buondproofvalues.k_Add_045_x_beta_x_minVedfat_Div_uz_Div_VRdimax.set_Value(Distributedload.N_mm2, toDouble(row, EColumnIndex.VB_Ermuedung_k_Betared_gammaFat_minVed_DIV_VRdmax_4));
            BoundProofList.Add(buondproofvalues);

            buondproofvalues = new ExcelBondProofValues_FatigueDesign(toDouble(row, EColumnIndex.VB_Ermuedung_l_u_5), 0, toDouble(row, EColumnIndex.VB_Ermuedung_u_5), 0, 0, toDouble(row, EColumnIndex.VB_Ermuedung_A_u_5), 0, toDouble(row, EColumnIndex.VB_Ermuedung_v_Ed_5), 0 , toDouble(row, EColumnIndex.VB_Ermuedung_v_Rdmax), toDouble(row, EColumnIndex.VB_Ermuedung_v_Rdc), toDouble(row, EColumnIndex.VB_Ermuedung_v_RdsyFDBII_5), toDouble(row, EColumnIndex.VB_Ermuedung_v_RdsyMT), 0, toDouble(row, EColumnIndex.VB_Ermuedung_v_RdsyZT_5), toDouble(row, EColumnIndex.VB_Ermuedung_s_GT_5), 0, 0, 0, toDouble(row, EColumnIndex.VB_Ermuedung_z_5));
            buondproofvalues.utilisation_VRdimax = toDouble(row, EColumnIndex.VB_Ermuedung_Ausnutzung_fat_5);
            buondproofvalues.beta_x_Vedfat_Div_uz_Div_VRdimax.set_Value(Distributedload.N_mm2, toDouble(row, EColumnIndex.VB_Ermuedung_BetaRed_max_ved_gammaFat_DIV_VRdmax_5));
            buondproofvalues.k_Add_045_x_beta_x_minVedfat_Div_uz_Div_VRdimax.set_Value(Distributedload.N_mm2, toDouble(row, EColumnIndex.VB_Ermuedung_k_Betared_gammaFat_minVed_DIV_VRdmax_5));
            BoundProofList.Add(buondproofvalues);

            buondproofvalues = new ExcelBondProofValues_FatigueDesign(toDouble(row, EColumnIndex.VB_Ermuedung_l_u_6), 0, toDouble(row, EColumnIndex.VB_Ermuedung_u_6), 0, 0, toDouble(row, EColumnIndex.VB_Ermuedung_A_u_6), 0, toDouble(row, EColumnIndex.VB_Ermuedung_v_Ed_6) , 0 , toDouble(row, EColumnIndex.VB_Ermuedung_v_Rdmax), toDouble(row, EColumnIndex.VB_Ermuedung_v_Rdc), toDouble(row, EColumnIndex.VB_Ermuedung_v_RdsyFDBII_6), toDouble(row, EColumnIndex.VB_Ermuedung_v_RdsyMT), 0, toDouble(row, EColumnIndex.VB_Ermuedung_v_RdsyZT_6), toDouble(row, EColumnIndex.VB_Ermuedung_s_GT_6), 0, 0, 0, toDouble(row, EColumnIndex.VB_Ermuedung_z_6));
            buondproofvalues.utilisation_VRdimax = toDouble(row, EColumnIndex.VB_Ermuedung_Ausnutzung_fat_6);
            buondproofvalues.beta_x_Vedfat_Div_uz_Div_VRdimax.set_Value(Distributedload.N_mm2, toDouble(row, EColumnIndex.VB_Ermuedung_BetaRed_max_ved_gammaFat_DIV_VRdmax_6));
            buondproofvalues.k_Add_045_x_beta_x_minVedfat_Div_uz_Div_VRdimax.set_Value(Distributedload.N_mm2, toDouble(row, EColumnIndex.VB_Ermuedung_k_Betared_gammaFat_minVed_DIV_VRdmax_6));
            BoundProofList.Add(buondproofvalues);

            buondproofvalues = new ExcelBondProofValues_FatigueDesign(toDouble(row, EColumnIndex.VB_Ermuedung_l_u_7), 0, toDouble(row, EColumnIndex.VB_Ermuedung_u_7), 0, 0, toDouble(row, EColumnIndex.VB_Ermuedung_A_u_7), 0, toDouble(row, EColumnIndex.VB_Ermuedung_v_Ed_7) , 0 , toDouble(row, EColumnIndex.VB_Ermuedung_v_Rdmax), toDouble(row, EColumnIndex.VB_Ermuedung_v_Rdc), toDouble(row, EColumnIndex.VB_Ermuedung_v_RdsyFDBII_7), toDouble(row, EColumnIndex.VB_Ermuedung_v_RdsyMT), 0, toDouble(row, EColumnIndex.VB_Ermuedung_v_RdsyZT_7), toDouble(row, EColumnIndex.VB_Ermuedung_s_GT_7), 0, 0, 0, toDouble(row, EColumnIndex.VB_Ermuedung_z_7));
            buondproofvalues.utilisation_VRdimax = toDouble(row, EColumnIndex.VB_Ermuedung_Ausnutzung_fat_7);
            buondproofvalues.beta_x_Vedfat_Div_uz_Div_VRdimax.set_Value(Distributedload.N_mm2, toDouble(row, EColumnIndex.VB_Ermuedung_BetaRed_max_ved_gammaFat_DIV_VRdmax_7));
            buondproofvalues.k_Add_045_x_beta_x_minVedfat_Div_uz_Div_VRdimax.set_Value(Distributedload.N_mm2, toDouble(row, EColumnIndex.VB_Ermuedung_k_Betared_gammaFat_minVed_DIV_VRdmax_7));
            BoundProofList.Add(buondproofvalues);

            buondproofvalues = new ExcelBondProofValues_FatigueDesign(toDouble(row, EColumnIndex.VB_Ermuedung_l_u_8), 0, toDouble(row, EColumnIndex.VB_Ermuedung_u_8), 0, 0, toDouble(row, EColumnIndex.VB_Ermuedung_A_u_8), 0, toDouble(row, EColumnIndex.VB_Ermuedung_v_Ed_8) , 0 , toDouble(row, EColumnIndex.VB_Ermuedung_v_Rdmax), toDouble(row, EColumnIndex.VB_Ermuedung_v_Rdc), toDouble(row, EColumnIndex.VB_Ermuedung_v_RdsyFDBII_8), toDouble(row, EColumnIndex.VB_Ermuedung_v_RdsyMT), 0, toDouble(row, EColumnIndex.VB_Ermuedung_v_RdsyZT_8), toDouble(row, EColumnIndex.VB_Ermuedung_s_GT_8), 0, 0, 0, toDouble(row, EColumnIndex.VB_Ermuedung_z_8));
            buondproofvalues.utilisation_VRdimax = toDouble(row, EColumnIndex.VB_Ermuedung_Ausnutzung_fat_8);
            buondproofvalues.beta_x_Vedfat_Div_uz_Div_VRdimax.set_Value(Distributedload.N_mm2, toDouble(row, EColumnIndex.VB_Ermuedung_BetaRed_max_ved_gammaFat_DIV_VRdmax_8));
            buondproofvalues.k_Add_045_x_beta_x_minVedfat_Div_uz_Div_VRdimax.set_Value(Distributedload.N_mm2, toDouble(row, EColumnIndex.VB_Ermuedung_k_Betared_gammaFat_minVed_DIV_VRdmax_8));
            BoundProofList.Add(buondproofvalues);

            // An empty or non-integer Method cell parses as 0, which gives false.
            IsFatigueDesign = toInt(row, EColumnIndex.Method) > 0;

            Min_VEd_fat = Pointload.Convert(toDouble(row, EColumnIndex.min_Ved), Pointload.MN, Pointload.N);
            Max_VEd_fat = Pointload.Convert(toDouble(row, EColumnIndex.max_Ved), Pointload.MN, Pointload.N);

            // toInt accepts only plain integer text, so a cell shown as "2E6" or "2000000.0" reads
            // as 0 load cycles.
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

            // These reassign ls_req and ua_req, which were set earlier from the l_sw and u_out
            // columns. The fatigue columns therefore decide the final values.
            ls_req = toDouble(row, EColumnIndex.ls_fat);
            ua_req = toDouble(row, EColumnIndex.uout_fat);

            // The utilisation must exceed 1 by more than 0.0001. So 1.00005 gives false and 1.0002
            // gives true. This result replaces the text-based value set earlier.
            Is_As_necessary = toDouble(row, EColumnIndex.Ausnutzung_VRd_c_fat) > 1.0001;
            // The required fatigue reinforcement is scaled by 100 before it is stored.
            As_req_fat = toDouble(row, EColumnIndex.erf_As_fat) * 100;
            
        }

        /// <summary>
        /// Read from column 1 and used as the source for PositionNumber.
        /// </summary>
        public string Name { get; set; }

        /// <summary>
        /// Get-only; it is set only in the constructor from the digits in Name.
        /// </summary>
        public int PositionNumber { get; }
        
        public string Concrete { get; set; }

        /// <summary>
        /// Tragfähigkeit einer Decke V_Rd,c gegen Durchstanzen in kN(CRdc)
        /// </summary>
        public double CRdc { get; set; }

        /// <summary>
        /// Notwendige Bewehrung A_s_C,stat
        /// </summary>
        public List<double> As_Req { get; set; }

        /// <summary>
        /// Read unchanged from the v_Rdc_out column.
        /// </summary>
        public double v_Rdc_out { get; set; }

        /// <summary>
        /// After construction this holds the ls_fat column, because the constructor assigns it a
        /// second time.
        /// </summary>
        public double ls_req { get; set; }

        /// <summary>
        /// After construction this holds the uout_fat column, because the constructor assigns it a
        /// second time.
        /// </summary>
        public double ua_req { get; set; }

        /// <summary>
        /// Filled from the same C_Rd_c column as CRdc. getDelta gives it a fixed delta of 0.0001.
        /// </summary>
        public double CRdc_ucrit { get; set; }

        /// <summary>
        /// Einflussbeiwert bei Anwendung der vereinfachten Norm-Verfahren nach EN1992-1-1 Zeile125 (BETA_red_erfls)
        /// </summary>
        public double BetaRed_req { get; set; }
        /// <summary>
        /// Tragfähigkeit einer Decke V_Rd,c gegen Durchstanzen in N (VRdc)
        /// </summary>
        public double VRdc { get; set; }

        /// <summary>
        /// Tragfähigkeit einer Decke V_Rd,max an der Kontrolllinie u0 gegen Durchstanzen in N (VRdmax_u0)
        /// </summary>
        public double VRdmax_u0 { get; set; }

        /// <summary>
        /// Eindringtiefe bzw. hA in cm (hA_PenetrationDepth)
        /// </summary>
        public double hA_PenetrationDepth { get; set; }

        /// <summary>
        /// Umfang der kritischen Durchstanzfläche in m (u0)
        /// </summary>
        public double u0 { get; set; }

        /// <summary>
        /// Maximale Tragfähigkeit einer Decke V_Rd,max an Kontrolllinie u0 gegen Durchstanzen in kN (u0_VRd_max)
        /// </summary>
        public double u0_VRd_max { get; set; }

        /// <summary>
        /// Durchstanzbewehrung Nachweis gegen Querkraft Ausnutzung VRd,c(Ausnutzung_VRd_c)
        /// </summary>
        public bool Is_As_necessary { get; set; }

        /// <summary>
        /// Kleinste Tragfähigkeit einer Decke V_Rd,max gegen Durckstanzen in N(VRdmax)
        /// </summary>
        public double VRdmax { get; set; }
             
        /// <summary>
        /// Umfang / Staffelgeschosse c1 in m für die äussere Kontrolllinie(u1)
        /// </summary>
        public double u1 { get; set; }

        /// <summary>
        /// Betondeckung oben in mm(co)
        /// </summary>
        public double co { get; set; }

        /// <summary>
        /// Betondeckung unten in mm(cl)
        /// </summary>
        public double cu { get; set; }

        /// <summary>
        /// Biegebewehrung ρl in %(rho_x)
        /// </summary>
        public double roh { get; set; }

        /// <summary>
        /// Einwirkende Querkraft V_Ed im Rundschnitt des Lastbereichs Rechenwert in N(VEd)
        /// </summary>
        public double VEd { get; set; }

        /// <summary>
        /// Dicke der Decke in cm (h)
        /// </summary>
        public double h { get; set; }

        /// <summary>
        /// Nutzhöhe der Platte in m (d)
        /// </summary>
        public double d { get; set; }

        /// <summary>
        /// Länge des Lastbereichs in jeweiliger Richtung in cm (a)
        /// </summary>
        public double a { get; set; }

        /// <summary>
        /// Breite des Lastbereichs in jeweiliger Richtung in cm (b)
        /// </summary>
        public double b { get; set; }

        /// <summary>
        /// Stützenmaß in jeweiliger Richtung in cm (a_r)
        /// </summary>
        public double c { get; set; }

        /// <summary>
        /// Stützenmaß in jeweiliger Richtung in cm (b_r)
        /// </summary>
        public double e { get; set; }

        /// <summary>
        /// Einflussbeiwert β (BetaFak)
        /// </summary>
        public double BetaFactor { get; set; }

        /// <summary>
        /// Durchstanzbewehrung Nachweis gegen Querkraft A_s,C (AC)
        /// </summary>
        public double AsC { get; set; }

        /// <summary>
        /// Erdbeben
        /// </summary>
        public bool Erdbeben { get; set; }

        /// <summary>
        /// V_min in N(Vmin)
        /// </summary>
        public double V_min { get; set; }

        /// <summary>
        /// Mindestlängsbewehrung ρl,x in % (MinRhoMomentsX)
        /// </summary>
        public double MinRhoMomentsX { get; set; }

        /// <summary>
        /// Mindestlängsbewehrung ρl,y in % (MinRhoMomentsY)
        /// </summary>
        public double MinRhoMomentsY { get; set; }

        /// <summary>
        /// Mindestlängsbewehrung ρl in % (MinRhoMoments)
        /// </summary>
        public double MinRhoMoments { get; set; }

        /// <summary>
        /// Geometrische Werte für Verbund Nachweis
        /// </summary>
        public IList<IBondProofValues> BoundProofList { get; set; }

        /// <summary>
        /// Verankerungswirkung in N/mm2
        /// </summary>
        public double l_sw_BondProof { get; set; }

        /// <summary>
        /// Is Fatigue Design
        /// </summary>
        public bool IsFatigueDesign { get; set; }

        /// <summary>
        /// min Ved fat
        /// </summary>
        public double Min_VEd_fat { get; set; }

        /// <summary>
        /// Read from the max_Ved column and converted from MN to N, the same way as Min_VEd_fat.
        /// </summary>
        public double Max_VEd_fat { get; set; }

        /// <summary>
        /// VRd,c fat formula
        /// </summary>
        public double k_Fat_VRdc { get; set; }

        /// <summary>
        /// VRd,c fat formula
        /// </summary>
        public double beta_x_max_Ved_Div_VRdc { get; set; }

        /// <summary>
        /// VRd,c fat formula
        /// </summary>
        public double k_Add_045_x_beta_x_minVed_Div_VRdc { get; set; }

        /// <summary>
        /// VRd,max fat formula
        /// </summary>
        public double k_Fat_VRdmax { get; set; }

        /// <summary>
        /// VRd,max fat formula
        /// </summary>
        public double beta_x_max_Ved_Div_VRdmax { get; set; }

        /// <summary>
        /// VRd,max fat formula
        /// </summary>
        public double k_Add_045_x_beta_x_minVed_Div_VRdmax { get; set; }

        /// <summary>
        /// VRd,out fat formula
        /// </summary>
        public double betaRed_x_max_Ved_Div_VRdc_out { get; set; }

        /// <summary>
        /// VRd,out fat formula
        /// </summary>
        public double k_Add_045_x_betaRed_x_minVed_Div_VRdc_out { get; set; }

        /// <summary>
        /// Gamma faktor
        /// </summary>
        public double Gamma_fat { get; set; }

        /// <summary>
        /// Delta k faktor 
        /// </summary>
        public double Delta_Sk { get; set; }

        /// <summary>
        /// Lastwechselzahlen
        /// </summary>
        public int NumberOfLoadCycles { get; set; }

        /// <summary>
        /// erf A_s_fat in cm2
        /// </summary>
        public double As_req_fat { get; set; }

        
        /// <summary>
        /// Returns the allowed numeric delta for a property name, matched exactly and
        /// case-sensitively. String keys are matched along with nameof keys of this class. Factors
        /// and minimum ratios get small fixed deltas. Force and capacity keys get value * 0.0001,
        /// so 250000 N gives 25. The area keys use the absolute value, so -40 gives 0.004. "dui"
        /// gives 0.2, and any name not listed falls back to 0.1.
        /// </summary>
        public double getDelta(string propertyName, double value)
        {
            switch (propertyName)
            {
                case "BetaFak":
                case "BetaRed":
                case "BETA_red_erfls":
                // MinRhoMomentsX and MinRhoMomentsY are rounded up when read, so they share the
                // tight delta used for the beta factors.
                case nameof(MinRhoMomentsX):
                case nameof(MinRhoMomentsY):
                    return 0.000001;
                case nameof(MinRhoMoments):
                    return 0.00001;
                case "IVRdC11":
                case "VRdc_AA":
                case "IVRdMaxHDB":
                case "VRd_max_HDB":
                case nameof(u1):
                case "IVRdCt":
                case "VRd_ct":
                case nameof(VRdmax):
                case "VEd_AA":
                case nameof(VRdc):
                case nameof(VRdmax_u0):
                case nameof(v_Rdc_out):
                case nameof(V_min):
                    // This delta is proportional to value and keeps its sign, so a negative value
                    // returns a negative delta.
                    return value * 0.0001;
                case "ACrit1":
                case "Acrit":
                    return Math.Abs(value) * 0.0001;
                case "AsReq":
                case nameof(AsC):
                    return Math.Abs(value) * 0.0001;
                case "dui":
                    return 0.2;
                case nameof(roh):
                    return 0.0000001;
                case nameof(CRdc_ucrit):
                    return 0.0001;
                default:
                    return 0.1;
            }
        }

        /// <summary>
        /// Gives a readable label for an element of a list property. For "AsReq", indexes 0 to 8
        /// map to the static value and the eight ranges, in the same order As_Req is filled in the
        /// constructor. Any other property name, or an index outside 0 to 8, returns the index as
        /// plain text, for example 9 gives "9".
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
            return
                index.ToString();
        }

        /// <summary>
        /// Casts the enum to its int value, so each EColumnIndex member must equal the zero-based
        /// position of its column in the row.
        /// </summary>
        private double toDouble(DataRow row, EColumnIndex index)
        {
            return toDouble(row, (int)index);
        }

        /// <summary>
        /// A DBNull cell returns 0. Otherwise the cell text is parsed with NumberStyles.Float and
        /// the current culture's number format. Float allows a sign, a decimal separator and an
        /// exponent, but not group separators. So under a German culture "0,85" parses while
        /// "1.234,5" fails. Any exception, such as an index beyond the row's columns, is caught,
        /// and every failure returns 0.
        /// </summary>
        private double toDouble(DataRow row, int index)
        {
            try
            {
                if (row[index].GetType() != typeof(System.DBNull))
                {
                    if (Double.TryParse(row[index].ToString(), NumberStyles.Float, CultureInfo.CurrentCulture.NumberFormat, out double result))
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

        private int toInt(DataRow row, int index)
        {
            if (int.TryParse(row[index].ToString(), NumberStyles.Integer, CultureInfo.CurrentCulture.NumberFormat, out int result))
                return result;

            return 0;
        }
    }
}
