using SellaVia.Math;
using SellaVia.Measurement;
using ProFi.Contracts;
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Text;
using System.Text.RegularExpressions;

namespace Pririra.ExcelUnitTests.ETA_EU_Fatigue
{
  public class ExcelPosition
  {
    /// <summary>
    /// Cells are read mostly through EColumnIndex, but columns 1, 9, 12 and 83 are read by raw
    /// position. excelRowId is not used by the shown code.
    /// </summary>
    public ExcelPosition(int excelRowId, DataRow row)
    {
      // The direct cast to string throws InvalidCastException if column 1 holds DBNull or a
      // non-string value, so every row needs a name.
      Name = (string)row[1];
      // Takes the first run of one to four digits in the name, so "Pos 12a" gives 12. A name with
      // no digits yields an empty match, and Convert.ToInt16 throws FormatException on it. Four
      // digits stay below the Int16 limit.
      PositionNumber = Convert.ToInt16(Regex.Match(Name, @"\d\d?\d?\d?").Value);
      roh = toDouble(row, EColumnIndex.rho_l) * 100;
      // Spaces are removed so a label such as "C 30/37" becomes "C30/37".
      Concrete = ((string)row[12]).Replace(" ", "");
      h = toDouble(row, EColumnIndex.h);
      d = toDouble(row, EColumnIndex.d_m);
      hA_PenetrationDepth = toDouble(row, EColumnIndex.h_a);
      // The Fall column selects how the two side lengths are taken. Case 8 reads both from column
      // b, case 9 swaps the a and b columns, and every other value, including an unparsable cell
      // that toInt turns into 0, reads them directly.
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
      // Pointload.Convert turns the MN cell into N, so 0.85 becomes 850000. VRdc, VRdmax,
      // VRdmax_u0 and both fatigue forces use the same conversion.
      VEd = Pointload.Convert(toDouble(row, EColumnIndex.V_Ed), Pointload.MN, Pointload.N);
      BetaRed_req = toDouble(row, EColumnIndex.beta_red);
      BetaFactor = toDouble(row, EColumnIndex.beta);
      u1 = toDouble(row, EColumnIndex.u_1);
      VRdc = Pointload.Convert(toDouble(row, EColumnIndex.V_Rdc_Div_1_A_crit_A_F), Pointload.MN, Pointload.N);
      VRdmax = Pointload.Convert(toDouble(row, EColumnIndex.V_Rd_max), Pointload.MN, Pointload.N);
      VRdmax_u0 = Pointload.Convert(toDouble(row, EColumnIndex.V_Rd_max_u0), Pointload.MN, Pointload.N);
      Is_As_necessary = string.Equals("Ja!", Convert.ToString(row[83]), StringComparison.CurrentCultureIgnoreCase) |
        row[83].ToString().Contains("Kein Nachweis möglich");

      // AsC gets no column value in the shown code. It stays at its default of 0 unless one of the
      // three markers appears, in which case it becomes -1. "#DIV" matches spreadsheet
      // division-error text such as "#DIV/0!".
      if (row[83].ToString().Contains("Kein Nachweis möglich") | row[83].ToString().Contains("Nein") | row[83].ToString().Contains("#DIV"))
        AsC = -1;
      // 10e5 equals 1,000,000 (10 × 10^5), the same factor as the MN-to-N conversion, so 0.2
      // becomes 200000.
      V_min = toDouble(row, EColumnIndex.V_min) * 10e5;
      CRdc = toDouble(row, EColumnIndex.C_Rd_c);
      // Contains is case-sensitive, so only a lowercase "ja" in column 9 sets this flag.
      Erdbeben = row[9].ToString().Contains("ja");
      // Nine entries in a fixed order: index 0 is the A_s,C,stat value and indices 1 to 8 are the
      // range columns. IndexName maps these same indices to labels, so the order here and there
      // must match.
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
      // Both directional minima are scaled by 100 and passed through MathPlus.RoundUp with 4.
      // MinRhoMoments is scaled but not rounded.
      MinRhoMomentsX = MathPlus.RoundUp((toDouble(row, EColumnIndex.min_rho_x) * 100), 4);
      MinRhoMomentsY = MathPlus.RoundUp((toDouble(row, EColumnIndex.min_rho_y) * 100), 4);
      MinRhoMoments = toDouble(row, EColumnIndex.min_rho) * 100;
      // Reads the same column as CRdc, so the two properties always start out equal.
      CRdc_ucrit = toDouble(row, EColumnIndex.C_Rd_c);

      // The eight blocks below build one fatigue bond-proof entry each, from the columns with
      // suffix _1 to _8, in that order. The v_Rdmax, v_Rdc and v_RdsyMT columns are shared by all
      // eight entries, and the literal zeros fill the constructor positions that have no column.
      l_sw_BondProof = toDouble(row, EColumnIndex.VB_Ermuedung_l_sw);
      BoundProofList = new List<IBondProofValues>();
      var bp = new ExcelBondProofValues_FatigueDesign(toDouble(row, EColumnIndex.VB_Ermuedung_l_u_1), 0, toDouble(row, EColumnIndex.VB_Ermuedung_u_1), 0, 0, toDouble(row, EColumnIndex.VB_Ermuedung_A_u_1), 0, toDouble(row, EColumnIndex.VB_Ermuedung_v_Ed_1), 0, toDouble(row, EColumnIndex.VB_Ermuedung_v_Rdmax), toDouble(row, EColumnIndex.VB_Ermuedung_v_Rdc), toDouble(row, EColumnIndex.VB_Ermuedung_v_RdsyFDBII_1), toDouble(row, EColumnIndex.VB_Ermuedung_v_RdsyMT), 0, toDouble(row, EColumnIndex.VB_Ermuedung_v_RdsyZT_1), toDouble(row, EColumnIndex.VB_Ermuedung_s_GT_1), 0, 0, 0, toDouble(row, EColumnIndex.VB_Ermuedung_z_1));
      // The utilisation is assigned after construction. The two stress ratios are stored through
      // set_Value in N/mm² rather than passed to the constructor.
      bp.utilisation_VRdimax = toDouble(row, EColumnIndex.VB_Ermuedung_Ausnutzung_fat_1);
      bp.beta_x_Vedfat_Div_uz_Div_VRdimax.set_Value(SellaVia.Measurement.Distributedload.N_mm2, toDouble(row, EColumnIndex.VB_Ermuedung_BetaRed_max_ved_gammaFat_DIV_VRdmax_1));
      bp.k_Add_045_x_beta_x_minVedfat_Div_uz_Div_VRdimax.set_Value(SellaVia.Measurement.Distributedload.N_mm2, toDouble(row, EColumnIndex.VB_Ermuedung_k_Betared_gammaFat_minVed_DIV_VRdmax_1));
      BoundProofList.Add(bp);

      bp = new ExcelBondProofValues_FatigueDesign(toDouble(row, EColumnIndex.VB_Ermuedung_l_u_2), 0, toDouble(row, EColumnIndex.VB_Ermuedung_u_2), 0, 0, toDouble(row, EColumnIndex.VB_Ermuedung_A_u_2), 0, toDouble(row, EColumnIndex.VB_Ermuedung_v_Ed_2), 0, toDouble(row, EColumnIndex.VB_Ermuedung_v_Rdmax), toDouble(row, EColumnIndex.VB_Ermuedung_v_Rdc), toDouble(row, EColumnIndex.VB_Ermuedung_v_RdsyFDBII_2), toDouble(row, EColumnIndex.VB_Ermuedung_v_RdsyMT), 0, toDouble(row, EColumnIndex.VB_Ermuedung_v_RdsyZT_2), toDouble(row, EColumnIndex.VB_Ermuedung_s_GT_2), 0, 0, 0, toDouble(row, EColumnIndex.VB_Ermuedung_z_2));
      bp.utilisation_VRdimax = toDouble(row, EColumnIndex.VB_Ermuedung_Ausnutzung_fat_2);
      bp.beta_x_Vedfat_Div_uz_Div_VRdimax.set_Value(SellaVia.Measurement.Distributedload.N_mm2, toDouble(row, EColumnIndex.VB_Ermuedung_BetaRed_max_ved_gammaFat_DIV_VRdmax_2));
      bp.k_Add_045_x_beta_x_minVedfat_Div_uz_Div_VRdimax.set_Value(SellaVia.Measurement.Distributedload.N_mm2, toDouble(row, EColumnIndex.VB_Ermuedung_k_Betared_gammaFat_minVed_DIV_VRdmax_2));
      BoundProofList.Add(bp);

      bp = new ExcelBondProofValues_FatigueDesign(toDouble(row, EColumnIndex.VB_Ermuedung_l_u_3), 0, toDouble(row, EColumnIndex.VB_Ermuedung_u_3), 0, 0, toDouble(row, EColumnIndex.VB_Ermuedung_A_u_3), 0, toDouble(row, EColumnIndex.VB_Ermuedung_v_Ed_3), 0, toDouble(row, EColumnIndex.VB_Ermuedung_v_Rdmax), toDouble(row, EColumnIndex.VB_Ermuedung_v_Rdc), toDouble(row, EColumnIndex.VB_Ermuedung_v_RdsyFDBII_3), toDouble(row, EColumnIndex.VB_Ermuedung_v_RdsyMT), 0, toDouble(row, EColumnIndex.VB_Ermuedung_v_RdsyZT_3), toDouble(row, EColumnIndex.VB_Ermuedung_s_GT_3), 0, 0, 0, toDouble(row, EColumnIndex.VB_Ermuedung_z_3));
      bp.utilisation_VRdimax = toDouble(row, EColumnIndex.VB_Ermuedung_Ausnutzung_fat_3);
      bp.beta_x_Vedfat_Div_uz_Div_VRdimax.set_Value(SellaVia.Measurement.Distributedload.N_mm2, toDouble(row, EColumnIndex.VB_Ermuedung_BetaRed_max_ved_gammaFat_DIV_VRdmax_3));
      bp.k_Add_045_x_beta_x_minVedfat_Div_uz_Div_VRdimax.set_Value(SellaVia.Measurement.Distributedload.N_mm2, toDouble(row, EColumnIndex.VB_Ermuedung_k_Betared_gammaFat_minVed_DIV_VRdmax_3));
      BoundProofList.Add(bp);

      bp = new ExcelBondProofValues_FatigueDesign(toDouble(row, EColumnIndex.VB_Ermuedung_l_u_4), 0, toDouble(row, EColumnIndex.VB_Ermuedung_u_4), 0, 0, toDouble(row, EColumnIndex.VB_Ermuedung_A_u_4), 0, toDouble(row, EColumnIndex.VB_Ermuedung_v_Ed_4), 0, toDouble(row, EColumnIndex.VB_Ermuedung_v_Rdmax), toDouble(row, EColumnIndex.VB_Ermuedung_v_Rdc), toDouble(row, EColumnIndex.VB_Ermuedung_v_RdsyFDBII_4), toDouble(row, EColumnIndex.VB_Ermuedung_v_RdsyMT), 0, toDouble(row, EColumnIndex.VB_Ermuedung_v_RdsyZT_4), toDouble(row, EColumnIndex.VB_Ermuedung_s_GT_4), 0, 0, 0, toDouble(row, EColumnIndex.VB_Ermuedung_z_4));
      bp.utilisation_VRdimax = toDouble(row, EColumnIndex.VB_Ermuedung_Ausnutzung_fat_4);
      bp.beta_x_Vedfat_Div_uz_Div_VRdimax.set_Value(SellaVia.Measurement.Distributedload.N_mm2, toDouble(row, EColumnIndex.VB_Ermuedung_BetaRed_max_ved_gammaFat_DIV_VRdmax_4));
      bp.k_Add_045_x_beta_x_minVedfat_Div_uz_Div_VRdimax.set_Value(SellaVia.Measurement.Distributedload.N_mm2, toDouble(row, EColumnIndex.VB_Ermuedung_k_Betared_gammaFat_minVed_DIV_VRdmax_4));
      BoundProofList.Add(bp);

      bp = new ExcelBondProofValues_FatigueDesign(toDouble(row, EColumnIndex.VB_Ermuedung_l_u_5), 0, toDouble(row, EColumnIndex.VB_Ermuedung_u_5), 0, 0, toDouble(row, EColumnIndex.VB_Ermuedung_A_u_5), 0, toDouble(row, EColumnIndex.VB_Ermuedung_v_Ed_5), 0, toDouble(row, EColumnIndex.VB_Ermuedung_v_Rdmax), toDouble(row, EColumnIndex.VB_Ermuedung_v_Rdc), toDouble(row, EColumnIndex.VB_Ermuedung_v_RdsyFDBII_5), toDouble(row, EColumnIndex.VB_Ermuedung_v_RdsyMT), 0, toDouble(row, EColumnIndex.VB_Ermuedung_v_RdsyZT_5), toDouble(row, EColumnIndex.VB_Ermuedung_s_GT_5), 0, 0, 0, toDouble(row, EColumnIndex.VB_Ermuedung_z_5));
      bp.utilisation_VRdimax = toDouble(row, EColumnIndex.VB_Ermuedung_Ausnutzung_fat_5);
      bp.beta_x_Vedfat_Div_uz_Div_VRdimax.set_Value(SellaVia.Measurement.Distributedload.N_mm2, toDouble(row, EColumnIndex.VB_Ermuedung_BetaRed_max_ved_gammaFat_DIV_VRdmax_5));
      bp.k_Add_045_x_beta_x_minVedfat_Div_uz_Div_VRdimax.set_Value(SellaVia.Measurement.Distributedload.N_mm2, toDouble(row, EColumnIndex.VB_Ermuedung_k_Betared_gammaFat_minVed_DIV_VRdmax_5));
      BoundProofList.Add(bp);

      bp = new ExcelBondProofValues_FatigueDesign(toDouble(row, EColumnIndex.VB_Ermuedung_l_u_6), 0, toDouble(row, EColumnIndex.VB_Ermuedung_u_6), 0, 0, toDouble(row, EColumnIndex.VB_Ermuedung_A_u_6), 0, toDouble(row, EColumnIndex.VB_Ermuedung_v_Ed_6), 0, toDouble(row, EColumnIndex.VB_Ermuedung_v_Rdmax), toDouble(row, EColumnIndex.VB_Ermuedung_v_Rdc), toDouble(row, EColumnIndex.VB_Ermuedung_v_RdsyFDBII_6), toDouble(row, EColumnIndex.VB_Ermuedung_v_RdsyMT), 0, toDouble(row, EColumnIndex.VB_Ermuedung_v_RdsyZT_6), toDouble(row, EColumnIndex.VB_Ermuedung_s_GT_6), 0, 0, 0, toDouble(row, EColumnIndex.VB_Ermuedung_z_6));
      bp.utilisation_VRdimax = toDouble(row, EColumnIndex.VB_Ermuedung_Ausnutzung_fat_6);
      bp.beta_x_Vedfat_Div_uz_Div_VRdimax.set_Value(SellaVia.Measurement.Distributedload.N_mm2, toDouble(row, EColumnIndex.VB_Ermuedung_BetaRed_max_ved_gammaFat_DIV_VRdmax_6));
      bp.k_Add_045_x_beta_x_minVedfat_Div_uz_Div_VRdimax.set_Value(SellaVia.Measurement.Distributedload.N_mm2, toDouble(row, EColumnIndex.VB_Ermuedung_k_Betared_gammaFat_minVed_DIV_VRdmax_6));
      BoundProofList.Add(bp);

      bp = new ExcelBondProofValues_FatigueDesign(toDouble(row, EColumnIndex.VB_Ermuedung_l_u_7), 0, toDouble(row, EColumnIndex.VB_Ermuedung_u_7), 0, 0, toDouble(row, EColumnIndex.VB_Ermuedung_A_u_7), 0, toDouble(row, EColumnIndex.VB_Ermuedung_v_Ed_7), 0, toDouble(row, EColumnIndex.VB_Ermuedung_v_Rdmax), toDouble(row, EColumnIndex.VB_Ermuedung_v_Rdc), toDouble(row, EColumnIndex.VB_Ermuedung_v_RdsyFDBII_7), toDouble(row, EColumnIndex.VB_Ermuedung_v_RdsyMT), 0, toDouble(row, EColumnIndex.VB_Ermuedung_v_RdsyZT_7), toDouble(row, EColumnIndex.VB_Ermuedung_s_GT_7), 0, 0, 0, toDouble(row, EColumnIndex.VB_Ermuedung_z_7));
      bp.utilisation_VRdimax = toDouble(row, EColumnIndex.VB_Ermuedung_Ausnutzung_fat_7);
      bp.beta_x_Vedfat_Div_uz_Div_VRdimax.set_Value(SellaVia.Measurement.Distributedload.N_mm2, toDouble(row, EColumnIndex.VB_Ermuedung_BetaRed_max_ved_gammaFat_DIV_VRdmax_7));
      bp.k_Add_045_x_beta_x_minVedfat_Div_uz_Div_VRdimax.set_Value(SellaVia.Measurement.Distributedload.N_mm2, toDouble(row, EColumnIndex.VB_Ermuedung_k_Betared_gammaFat_minVed_DIV_VRdmax_7));
      BoundProofList.Add(bp);

      bp = new ExcelBondProofValues_FatigueDesign(toDouble(row, EColumnIndex.VB_Ermuedung_l_u_8), 0, toDouble(row, EColumnIndex.VB_Ermuedung_u_8), 0, 0, toDouble(row, EColumnIndex.VB_Ermuedung_A_u_8), 0, toDouble(row, EColumnIndex.VB_Ermuedung_v_Ed_8), 0, toDouble(row, EColumnIndex.VB_Ermuedung_v_Rdmax), toDouble(row, EColumnIndex.VB_Ermuedung_v_Rdc), toDouble(row, EColumnIndex.VB_Ermuedung_v_RdsyFDBII_8), toDouble(row, EColumnIndex.VB_Ermuedung_v_RdsyMT), 0, toDouble(row, EColumnIndex.VB_Ermuedung_v_RdsyZT_8), toDouble(row, EColumnIndex.VB_Ermuedung_s_GT_8), 0, 0, 0, toDouble(row, EColumnIndex.VB_Ermuedung_z_8));
      bp.utilisation_VRdimax = toDouble(row, EColumnIndex.VB_Ermuedung_Ausnutzung_fat_8);
      bp.beta_x_Vedfat_Div_uz_Div_VRdimax.set_Value(SellaVia.Measurement.Distributedload.N_mm2, toDouble(row, EColumnIndex.VB_Ermuedung_BetaRed_max_ved_gammaFat_DIV_VRdmax_8));
      bp.k_Add_045_x_beta_x_minVedfat_Div_uz_Div_VRdimax.set_Value(SellaVia.Measurement.Distributedload.N_mm2, toDouble(row, EColumnIndex.VB_Ermuedung_k_Betared_gammaFat_minVed_DIV_VRdmax_8));
      BoundProofList.Add(bp);

      // A positive Method cell marks the row as fatigue design. An empty or non-integer cell gives
      // 0, so false.
      IsFatigueDesign = toInt(row, EColumnIndex.Method) > 0;
      Min_VEd_fat = Pointload.Convert(toDouble(row, EColumnIndex.min_Ved), Pointload.MN, Pointload.N);
      Max_VEd_fat = Pointload.Convert(toDouble(row, EColumnIndex.max_Ved), Pointload.MN, Pointload.N);
      // Parsed with NumberStyles.Integer, so a cell such as "2000000.0" does not parse and gives 0
      // cycles.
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
      // Overwrites ls_req and ua_req set earlier from the l_sw and u_out columns. After
      // construction they hold the fatigue columns.
      ls_req = toDouble(row, EColumnIndex.ls_fat);
      ua_req = toDouble(row, EColumnIndex.uout_fat);
      // Replaces the earlier text-based flag with a utilisation test using a small margin above 1.
      // For example, 1.00005 gives false and 1.0002 gives true.
      Is_As_necessary = toDouble(row, EColumnIndex.Ausnutzung_VRd_c_fat) > 1.0001d;
      // Scaled by 100 like roh, so 0.035 becomes 3.5.
      As_req_fat = toDouble(row, EColumnIndex.erf_As_fat) * 100;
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
    /// Matches names case-sensitively against fixed strings, which do not all equal property names
    /// here (for example "AsReq" and "BetaFak"). Ratio-like names get a fixed delta. Force- and
    /// area-like names get 1E-4 of the value, so VRdc = 850000 gives 85. Any other name gets 0.1.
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
          return 1E-6;
        case "MinRhoMoments":
          return 1E-5;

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
          // Uses the signed value, so a negative value returns a negative delta. The AsReq and AsC
          // cases below take the absolute value instead.
          return value * 1E-4;
        case "ACrit1":
        case "Acrit":
          return value * 1E-4;
        case "AsReq":
        case "AsC":
          // With AsC = -1 this returns 1E-4 rather than -1E-4.
          return Math.Abs(value) * 1E-4;
        case "dui":
          return 2E-1;
        case "roh":
          return 1E-7;
        case "CRdc_ucrit":
          return 1E-4;

        default:
          return 1E-1;
      }
    }

    /// <summary>
    /// Returns a label for an As_Req position when propertyName is "AsReq", for example index 3
    /// gives "2,625-3,375". Other names, and indices outside 0 to 8, fall back to the index as
    /// text.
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
      else return index.ToString();
    }

    /// <summary>
    /// Casts the enum to its integer value and uses it as the column position, so the EColumnIndex
    /// values must equal the sheet's column positions.
    /// </summary>
    private double toDouble(DataRow row, EColumnIndex index)
    {
      return toDouble(row, (int)index);
    }
    private double toDouble(DataRow row, int index)
    {
      try
      {
        // DBNull is rejected before parsing. Parsing uses NumberStyles.Float with the current
        // culture, so "1,25" gives 1.25 under a comma-decimal culture but fails under en-US. Float
        // also rejects thousands separators, so "1.234,5" fails under a German culture.
        if (row[index].GetType() != typeof(DBNull) && Double.TryParse(row[index].ToString(), System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.CurrentCulture.NumberFormat, out double parsed))
        {
          return parsed;
        }
      }
      catch (Exception)
      {
      }

      // Reached for DBNull, for unparsable text, and for any exception swallowed above such as an
      // invalid column index. A missing value is therefore indistinguishable from a real 0.
      return 0.0;
    }

    private int toInt(DataRow row, EColumnIndex index)
    {
      return toInt(row, (int)index);
    }

    private int toInt(DataRow row, int index)
    {
      if (int.TryParse(row[index].ToString(), System.Globalization.NumberStyles.Integer, System.Globalization.CultureInfo.CurrentCulture.NumberFormat, out int Id))
      {
        return Id;
      }

      return 0;
    }
  }
}
