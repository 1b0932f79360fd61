using System;
using System.Collections.Generic;
using System.Data;
using System.Globalization;
using System.Text.RegularExpressions;
using Pririra.ExcelUnitTests;
using SellaVia.Math;
using SellaVia.Measurement;
using ProFi.Contracts;

namespace Pririra.ExcelUnitTests.ETA_D_PRIRIRA
{
	/// <summary>
	/// One reference row of the punching-shear spreadsheet, with loads converted to N and
	/// percentages scaled so tests can compare them directly with computed values.
	/// </summary>
	public class ExcelPosition
	{
		/// <summary>
		/// excelRowId is accepted but not stored. Cells that are empty or not numeric read as 0.0
		/// (or 0 for integers), so a missing value compares as zero rather than failing here.
		/// </summary>
		public ExcelPosition(Int32 excelRowId, DataRow row)
		{
			// Column 1 must hold a string. The cast throws on DBNull or a number, so the row name
			// cell may not be empty.
			Name = (String)row[1];
			// Takes the first run of one to four digits in the name, e.g. "Pos 12a" gives 12. A
			// name without digits gives an empty match, and Convert.ToInt16 then throws.
			PositionNumber = Convert.ToInt16(Regex.Match(Name, @"\d\d?\d?\d?").Value);
			// The fraction from the sheet is stored as a percentage, e.g. 0.0085 becomes 0.85.
			roh = toDouble(row, EColumnIndex.rho_l) * 100; //Hier zunächst Prozent , später wird in HDB_l_max_daten umgerechnet in Promille 
			// Blanks are removed so the grade text matches regardless of spacing in the sheet.
			// Like the name, the cell must be a string.
			Concrete = ((String)row[12]).Replace(" ", "");
			h = toDouble(row, EColumnIndex.h);
			d = toDouble(row, EColumnIndex.d_m);
			// The case number picks which sheet columns feed a and b. An unreadable case cell
			// gives 0 and takes the default mapping.
			switch (toInt(row, EColumnIndex.Fall))
			{
				//Einspannung in der Mitte eines Randstreifens die Streifentiefe entspricht der Diagonaletiefe der Einspannung
				case 8:
					// Case 8 uses the b column for both sides, so a always equals b here.
					a = toDouble(row, EColumnIndex.b);
					b = a;
					break;
				//Einspannung in der Mite eines duchlaufenden Streifens die Breite des Streifens ergibt sich aus der Stützenbreite und der Spannbreite des Streifens auf Feldbereiche der Diagonale
				case 9:
					// Case 9 swaps the columns relative to the default.
					a = toDouble(row, EColumnIndex.b);
					b = toDouble(row, EColumnIndex.a);
					break;
				//Alle anderen Fälle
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
			// The sheet gives forces in MN. They are converted to N so they match the calculator's
			// unit, e.g. 0.85 MN becomes 850000 N.
			VEd = MeasurementBase<Pointload, MeasurementUnit<Pointload>>.Convert(toDouble(row, EColumnIndex.V_Ed), Pointload.MN, Pointload.N);
			BetaRed_req = toDouble(row, EColumnIndex.beta_red);
			BetaFactor = toDouble(row, EColumnIndex.beta);
			u1 = toDouble(row, EColumnIndex.u_1);
			VRdc = MeasurementBase<Pointload, MeasurementUnit<Pointload>>.Convert(toDouble(row, EColumnIndex.V_Rdc_Div_1_A_crit_A_F), Pointload.MN, Pointload.N);
			VRdmax = MeasurementBase<Pointload, MeasurementUnit<Pointload>>.Convert(toDouble(row, EColumnIndex.V_Rd_max), Pointload.MN, Pointload.N);
			// Column 83 holds a text verdict. Both "Ja!" (ignoring case) and a "Kein Nachweis
			// möglich" note count as reinforcement needed. The non-short-circuit | evaluates both
			// sides, which is harmless here.
			Is_As_necessary = String.Equals("Ja!", Convert.ToString(row[83]), StringComparison.CurrentCultureIgnoreCase) |
							  row[83].ToString().Contains("Kein Nachweis möglich");

			// A verdict of no proof, "Nein" or a spreadsheet #DIV error marks AsC as -1. Otherwise
			// AsC keeps its default of 0, because no cell is read into it.
			if (row[83].ToString().Contains("Kein Nachweis möglich") | row[83].ToString().Contains("Nein") |
				row[83].ToString().Contains("#DIV"))
			{
				AsC = -1;
			}

			// Scaled by 1e6 into N/m², e.g. 0.45 MN/m² becomes 450000.
			V_min = toDouble(row, EColumnIndex.V_min) * 1000000; // in Excel ist das Ergebnis in MN/m² angegeben
			CRdc = toDouble(row, EColumnIndex.C_Rd_c);
			// Matching is case-sensitive, so only a lowercase "ja" in column 9 marks the seismic
			// case.
			Erdbeben = row[9].ToString().Contains("ja");

			// The order is fixed: index 0 is the static value and indices 1 to 8 are the ranges
			// named in IndexName. Reordering here breaks those labels.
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

			//Die Mindestmoment-Bewehrung wird im Excel ohne Rundung ausgegeben, RFEM rundet
			//Deswegen hier runden zum Vergleich
			MinRhoMomentsX = MathPlus.RoundUp(toDouble(row, EColumnIndex.min_rho_x) * 100.0, 4);
			// Rounded up to 4 decimals after scaling, like the X value above.
			MinRhoMomentsY = MathPlus.RoundUp(toDouble(row, EColumnIndex.min_rho_y) * 100.0, 4);
			// Unlike X and Y, this is not rounded, which is why getDelta gives it a looser 1e-5
			// tolerance.
			MinRhoMoments = toDouble(row, EColumnIndex.min_rho) * 100;

			// This reads the same column as CRdc but is compared under its own name and tolerance.
			CRdc_ucrit = toDouble(row, EColumnIndex.C_Rd_c);

			l_sw_BondProof = toDouble(row, EColumnIndex.l_sw_Verbund);

			// Always eight entries, one per bond-check section 1 to 8 in sheet order. The v_Rdmax,
			// v_Rdc and v_RdsyMT columns are shared by all eight, and the zero arguments are
			// values the sheet does not supply.
			BoundProofList = new List<IBondProofValues>();

			ExcelBondProofValues o;

			o = new ExcelBondProofValues(toDouble(row, EColumnIndex.VB_l_u_1),					// this.m_l_u = m_l_u;
										   0.0,													// this.m_perimeterOfExtendedControlSector = m_perimeterOfExtendedControlSector;
										   toDouble(row, EColumnIndex.VB_u_1),					// this.m_u = m_u;
										   0.0,													// this.m_beta_e = m_beta_e;
										   0.0,													// this.m_u0 = m_u0;
										   toDouble(row, EColumnIndex.VB_A_u_1),				// this.m_A_u = m_A_u;
										   0.0,													// this.m_a_ef = m_a_ef;
										   toDouble(row, EColumnIndex.VB_v_Ed_1),				// this.m_v_Ed = m_v_Ed;
										   0.0,													// this.m_VRdMax = m_VRdMax;
										   toDouble(row, EColumnIndex.VB_v_Rdmax),				// this.m_v_Rdmax = m_v_Rdmax;
										   toDouble(row, EColumnIndex.VB_v_Rdc),				// this.m_v_Rdc = m_v_Rdc;
										   toDouble(row, EColumnIndex.VB_v_RdsyFDBII_1),		// this.m_v_RdsyFDBII = m_v_RdsyFDBII;
										   toDouble(row, EColumnIndex.VB_v_RdsyMT),				// this.m_v_RdsyMT = m_v_RdsyMT;
										   0.0,													// this.m_AsRequ = m_AsRequ;
										   toDouble(row, EColumnIndex.VB_v_RdsyZT_1),			// this.m_v_RdsyZT = m_v_RdsyZT;
										   toDouble(row, EColumnIndex.VB_s_GT_1),				// this.m_s_GT = m_s_GT;
										   0.0,													// this.m_n_Ast = m_n_Ast;
										   0,													// this.m_n_Asw = m_n_Asw;
										   0,													// this.m_n_fix = m_n_fix;
										   toDouble(row, EColumnIndex.VB_z_1)				    // this.m_z = m_z;
				);
			// The ratio is set after construction because the constructor takes no parameter for
			// it.
			o.VB_v_Ed_DiV_v_Rdmax = toDouble(row, EColumnIndex.VB_v_Ed_DiV_v_Rdmax_1);
			BoundProofList.Add(o);

			o = new ExcelBondProofValues(toDouble(row, EColumnIndex.VB_l_u_2),					// this.m_l_u = m_l_u;
										   0.0,													// this.m_perimeterOfExtendedControlSector = m_perimeterOfExtendedControlSector;
										   toDouble(row, EColumnIndex.VB_u_2),					// this.m_u = m_u;
										   0.0,													// this.m_beta_e = m_beta_e;
										   0.0,													// this.m_u0 = m_u0;
										   toDouble(row, EColumnIndex.VB_A_u_2),				// this.m_A_u = m_A_u;
										   0.0,													// this.m_a_ef = m_a_ef;
										   toDouble(row, EColumnIndex.VB_v_Ed_2),				// this.m_v_Ed = m_v_Ed;
										   0.0,													// this.m_VRdMax = m_VRdMax;
										   toDouble(row, EColumnIndex.VB_v_Rdmax),				// this.m_v_Rdmax = m_v_Rdmax;
										   toDouble(row, EColumnIndex.VB_v_Rdc),				// this.m_v_Rdc = m_v_Rdc;
										   toDouble(row, EColumnIndex.VB_v_RdsyFDBII_2),		// this.m_v_RdsyFDBII = m_v_RdsyFDBII;
										   toDouble(row, EColumnIndex.VB_v_RdsyMT),				// this.m_v_RdsyMT = m_v_RdsyMT;
										   0.0,													// this.m_AsRequ = m_AsRequ;
										   toDouble(row, EColumnIndex.VB_v_RdsyZT_2),			// this.m_v_RdsyZT = m_v_RdsyZT;
										   toDouble(row, EColumnIndex.VB_s_GT_2),				// this.m_s_GT = m_s_GT;
										   0.0,													// this.m_n_Ast = m_n_Ast;
										   0,													// this.m_n_Asw = m_n_Asw;
										   0,													// this.m_n_fix = m_n_fix;
										   toDouble(row, EColumnIndex.VB_z_2)				    // this.m_z = m_z;
				);
			o.VB_v_Ed_DiV_v_Rdmax = toDouble(row, EColumnIndex.VB_v_Ed_DiV_v_Rdmax_2);
			BoundProofList.Add(o);

			o = new ExcelBondProofValues(toDouble(row, EColumnIndex.VB_l_u_3),					// this.m_l_u = m_l_u;
										   0.0,													// this.m_perimeterOfExtendedControlSector = m_perimeterOfExtendedControlSector;
										   toDouble(row, EColumnIndex.VB_u_3),					// this.m_u = m_u;
										   0.0,													// this.m_beta_e = m_beta_e;
										   0.0,													// this.m_u0 = m_u0;
										   toDouble(row, EColumnIndex.VB_A_u_3),				// this.m_A_u = m_A_u;
										   0.0,													// this.m_a_ef = m_a_ef;
										   toDouble(row, EColumnIndex.VB_v_Ed_3),				// this.m_v_Ed = m_v_Ed;
										   0.0,													// this.m_VRdMax = m_VRdMax;
										   toDouble(row, EColumnIndex.VB_v_Rdmax),				// this.m_v_Rdmax = m_v_Rdmax;
										   toDouble(row, EColumnIndex.VB_v_Rdc),				// this.m_v_Rdc = m_v_Rdc;
										   toDouble(row, EColumnIndex.VB_v_RdsyFDBII_3),		// this.m_v_RdsyFDBII = m_v_RdsyFDBII;
										   toDouble(row, EColumnIndex.VB_v_RdsyMT),				// this.m_v_RdsyMT = m_v_RdsyMT;
										   0.0,													// this.m_AsRequ = m_AsRequ;
										   toDouble(row, EColumnIndex.VB_v_RdsyZT_3),			// this.m_v_RdsyZT = m_v_RdsyZT;
										   toDouble(row, EColumnIndex.VB_s_GT_3),				// this.m_s_GT = m_s_GT;
										   0.0,													// this.m_n_Ast = m_n_Ast;
										   0,													// this.m_n_Asw = m_n_Asw;
										   0,													// this.m_n_fix = m_n_fix;
										   toDouble(row, EColumnIndex.VB_z_3)			        // this.m_z = m_z;
				);
			o.VB_v_Ed_DiV_v_Rdmax = toDouble(row, EColumnIndex.VB_v_Ed_DiV_v_Rdmax_3);
			BoundProofList.Add(o);

			o = new ExcelBondProofValues(toDouble(row, EColumnIndex.VB_l_u_4),					// this.m_l_u = m_l_u;
										   0.0,													// this.m_perimeterOfExtendedControlSector = m_perimeterOfExtendedControlSector;
										   toDouble(row, EColumnIndex.VB_u_4),					// this.m_u = m_u;
										   0.0,													// this.m_beta_e = m_beta_e;
										   0.0,													// this.m_u0 = m_u0;
										   toDouble(row, EColumnIndex.VB_A_u_4),				// this.m_A_u = m_A_u;
										   0.0,													// this.m_a_ef = m_a_ef;
										   toDouble(row, EColumnIndex.VB_v_Ed_4),				// this.m_v_Ed = m_v_Ed;
										   0.0,													// this.m_VRdMax = m_VRdMax;
										   toDouble(row, EColumnIndex.VB_v_Rdmax),				// this.m_v_Rdmax = m_v_Rdmax;
										   toDouble(row, EColumnIndex.VB_v_Rdc),				// this.m_v_Rdc = m_v_Rdc;
										   toDouble(row, EColumnIndex.VB_v_RdsyFDBII_4),		// this.m_v_RdsyFDBII = m_v_RdsyFDBII;
										   toDouble(row, EColumnIndex.VB_v_RdsyMT),				// this.m_v_RdsyMT = m_v_RdsyMT;
										   0.0,													// this.m_AsRequ = m_AsRequ;
										   toDouble(row, EColumnIndex.VB_v_RdsyZT_4),			// this.m_v_RdsyZT = m_v_RdsyZT;
										   toDouble(row, EColumnIndex.VB_s_GT_4),				// this.m_s_GT = m_s_GT;
										   0.0,													// this.m_n_Ast = m_n_Ast;
										   0,													// this.m_n_Asw = m_n_Asw;
										   0,													// this.m_n_fix = m_n_fix;
										   toDouble(row, EColumnIndex.VB_z_4)					// this.m_z = m_z;
				);
			o.VB_v_Ed_DiV_v_Rdmax = toDouble(row, EColumnIndex.VB_v_Ed_DiV_v_Rdmax_4);
			BoundProofList.Add(o);

			o = new ExcelBondProofValues(toDouble(row, EColumnIndex.VB_l_u_5),					// this.m_l_u = m_l_u;
										   0.0,													// this.m_perimeterOfExtendedControlSector = m_perimeterOfExtendedControlSector;
										   toDouble(row, EColumnIndex.VB_u_5),					// this.m_u = m_u;
										   0.0,													// this.m_beta_e = m_beta_e;
										   0.0,													// this.m_u0 = m_u0;
										   toDouble(row, EColumnIndex.VB_A_u_5),				// this.m_A_u = m_A_u;
										   0.0,													// this.m_a_ef = m_a_ef;
										   toDouble(row, EColumnIndex.VB_v_Ed_5),				// this.m_v_Ed = m_v_Ed;
										   0.0,													// this.m_VRdMax = m_VRdMax;
										   toDouble(row, EColumnIndex.VB_v_Rdmax),				// this.m_v_Rdmax = m_v_Rdmax;
										   toDouble(row, EColumnIndex.VB_v_Rdc),				// this.m_v_Rdc = m_v_Rdc;
										   toDouble(row, EColumnIndex.VB_v_RdsyFDBII_5),		// this.m_v_RdsyFDBII = m_v_RdsyFDBII;
										   toDouble(row, EColumnIndex.VB_v_RdsyMT),				// this.m_v_RdsyMT = m_v_RdsyMT;
										   0.0,													// this.m_AsRequ = m_AsRequ;
										   toDouble(row, EColumnIndex.VB_v_RdsyZT_5),			// this.m_v_RdsyZT = m_v_RdsyZT;
										   toDouble(row, EColumnIndex.VB_s_GT_5),				// this.m_s_GT = m_s_GT;
										   0.0,													// this.m_n_Ast = m_n_Ast;
										   0,													// this.m_n_Asw = m_n_Asw;
										   0,													// this.m_n_fix = m_n_fix;
										   toDouble(row, EColumnIndex.VB_z_5)			        // this.m_z = m_z;
				);
			o.VB_v_Ed_DiV_v_Rdmax = toDouble(row, EColumnIndex.VB_v_Ed_DiV_v_Rdmax_5);
			BoundProofList.Add(o);

			o = new ExcelBondProofValues(toDouble(row, EColumnIndex.VB_l_u_6),					// this.m_l_u = m_l_u;
										   0.0,													// this.m_perimeterOfExtendedControlSector = m_perimeterOfExtendedControlSector;
										   toDouble(row, EColumnIndex.VB_u_6),					// this.m_u = m_u;
										   0.0,													// this.m_beta_e = m_beta_e;
										   0.0,													// this.m_u0 = m_u0;
										   toDouble(row, EColumnIndex.VB_A_u_6),				// this.m_A_u = m_A_u;
										   0.0,													// this.m_a_ef = m_a_ef;
										   toDouble(row, EColumnIndex.VB_v_Ed_6),				// this.m_v_Ed = m_v_Ed;
										   0.0,													// this.m_VRdMax = m_VRdMax;
										   toDouble(row, EColumnIndex.VB_v_Rdmax),				// this.m_v_Rdmax = m_v_Rdmax;
										   toDouble(row, EColumnIndex.VB_v_Rdc),				// this.m_v_Rdc = m_v_Rdc;
										   toDouble(row, EColumnIndex.VB_v_RdsyFDBII_6),		// this.m_v_RdsyFDBII = m_v_RdsyFDBII;
										   toDouble(row, EColumnIndex.VB_v_RdsyMT),				// this.m_v_RdsyMT = m_v_RdsyMT;
										   0.0,													// this.m_AsRequ = m_AsRequ;
										   toDouble(row, EColumnIndex.VB_v_RdsyZT_6),			// this.m_v_RdsyZT = m_v_RdsyZT;
										   toDouble(row, EColumnIndex.VB_s_GT_6),				// this.m_s_GT = m_s_GT;
										   0.0,													// this.m_n_Ast = m_n_Ast;
										   0,													// this.m_n_Asw = m_n_Asw;
										   0,													// this.m_n_fix = m_n_fix;
										   toDouble(row, EColumnIndex.VB_z_6)					// this.m_z = m_z;
				);
			o.VB_v_Ed_DiV_v_Rdmax = toDouble(row, EColumnIndex.VB_v_Ed_DiV_v_Rdmax_6);
			BoundProofList.Add(o);

			o = new ExcelBondProofValues(toDouble(row, EColumnIndex.VB_l_u_7),					// this.m_l_u = m_l_u;
										   0.0,													// this.m_perimeterOfExtendedControlSector = m_perimeterOfExtendedControlSector;
										   toDouble(row, EColumnIndex.VB_u_7),					// this.m_u = m_u;
										   0.0,													// this.m_beta_e = m_beta_e;
										   0.0,													// this.m_u0 = m_u0;
										   toDouble(row, EColumnIndex.VB_A_u_7),				// this.m_A_u = m_A_u;
										   0.0,													// this.m_a_ef = m_a_ef;
										   toDouble(row, EColumnIndex.VB_v_Ed_7),				// this.m_v_Ed = m_v_Ed;
										   0.0,													// this.m_VRdMax = m_VRdMax;
										   toDouble(row, EColumnIndex.VB_v_Rdmax),				// this.m_v_Rdmax = m_v_Rdmax;
										   toDouble(row, EColumnIndex.VB_v_Rdc),				// this.m_v_Rdc = m_v_Rdc;
										   toDouble(row, EColumnIndex.VB_v_RdsyFDBII_7),		// this.m_v_RdsyFDBII = m_v_RdsyFDBII;
										   toDouble(row, EColumnIndex.VB_v_RdsyMT),				// this.m_v_RdsyMT = m_v_RdsyMT;
										   0.0,													// this.m_AsRequ = m_AsRequ;
										   toDouble(row, EColumnIndex.VB_v_RdsyZT_7),			// this.m_v_RdsyZT = m_v_RdsyZT;
										   toDouble(row, EColumnIndex.VB_s_GT_7),				// this.m_s_GT = m_s_GT;
										   0.0,													// this.m_n_Ast = m_n_Ast;
										   0,													// this.m_n_Asw = m_n_Asw;
										   0,													// this.m_n_fix = m_n_fix;
										   toDouble(row, EColumnIndex.VB_z_7)					// this.m_z = m_z;
				);
			o.VB_v_Ed_DiV_v_Rdmax = toDouble(row, EColumnIndex.VB_v_Ed_DiV_v_Rdmax_7);
			BoundProofList.Add(o);

			o = new ExcelBondProofValues(toDouble(row, EColumnIndex.VB_l_u_8),					// this.m_l_u = m_l_u;
										   0.0,													// this.m_perimeterOfExtendedControlSector = m_perimeterOfExtendedControlSector;
										   toDouble(row, EColumnIndex.VB_u_8),					// this.m_u = m_u;
										   0.0,													// this.m_beta_e = m_beta_e;
										   0.0,													// this.m_u0 = m_u0;
										   toDouble(row, EColumnIndex.VB_A_u_8),				// this.m_A_u = m_A_u;
										   0.0,													// this.m_a_ef = m_a_ef;
										   toDouble(row, EColumnIndex.VB_v_Ed_8),				// this.m_v_Ed = m_v_Ed;
										   0.0,													// this.m_VRdMax = m_VRdMax;
										   toDouble(row, EColumnIndex.VB_v_Rdmax),				// this.m_v_Rdmax = m_v_Rdmax;
										   toDouble(row, EColumnIndex.VB_v_Rdc),				// this.m_v_Rdc = m_v_Rdc;
										   toDouble(row, EColumnIndex.VB_v_RdsyFDBII_8),		// this.m_v_RdsyFDBII = m_v_RdsyFDBII;
										   toDouble(row, EColumnIndex.VB_v_RdsyMT),				// this.m_v_RdsyMT = m_v_RdsyMT;
										   0.0,													// this.m_AsRequ = m_AsRequ;
										   toDouble(row, EColumnIndex.VB_v_RdsyZT_8),			// this.m_v_RdsyZT = m_v_RdsyZT;
										   toDouble(row, EColumnIndex.VB_s_GT_8),				// this.m_s_GT = m_s_GT;
										   0.0,													// this.m_n_Ast = m_n_Ast;
										   0,													// this.m_n_Asw = m_n_Asw;
										   0,													// this.m_n_fix = m_n_fix;
										   toDouble(row, EColumnIndex.VB_z_8)					// this.m_z = m_z;
				);
			o.VB_v_Ed_DiV_v_Rdmax = toDouble(row, EColumnIndex.VB_v_Ed_DiV_v_Rdmax_8);
			BoundProofList.Add(o);
		}

		/// <summary>
		/// Leaves every property at its default. PositionNumber stays 0 because it has no setter.
		/// </summary>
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
		public double AsC { get; set; }
		public bool Erdbeben { get; set; }
		public double V_min { get; set; }
		public double MinRhoMomentsX { get; set; }
		public double MinRhoMomentsY { get; set; }
		public double MinRhoMoments { get; set; }
		public IList<IBondProofValues> BoundProofList { get; set; }
		public double l_sw_BondProof { get; set; }

		/// <summary>
		/// Returns the allowed comparison difference for a property name. Some names get an
		/// absolute tolerance and others a tolerance relative to value, e.g. VRdc = 850000 allows
		/// ±85. A negative value gives a negative delta, and a value of 0 allows no difference.
		/// Names that are not listed fall back to 0.1.
		/// </summary>
		public double getDelta(String propertyName, double value)
		{
			switch (propertyName)
			{
				case "BetaFak":
				case "BetaRed":
				case "BETA_red_erfls":
				case "MinRhoMomentsX":
				case "MinRhoMomentsY":
					return 1e-6;
				case "MinRhoMoments":
					return 1e-5;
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
					return value * 1e-4;
				case "ACrit1":
				case "Acrit":
					return value * 1e-4;
				case "AsReq":
				case "AsC":
					return Math.Abs(value) * 1e-4;
				case "dui":
					return 0.2;
				case "roh":
					return 1e-7;
				case "CRdc_ucrit":
					return 1e-4;
				default:
					return 0.1;
			}
		}

		/// <summary>
		/// Builds a readable label for list elements in failure messages. Only AsReq has named
		/// ranges, matching the As_Req order. Every other property, and any index beyond 8, just
		/// prints the number.
		/// </summary>
		public String IndexName(String propertyName, Int32 index)
		{
			if (propertyName != "AsReq")
			{
				return index.ToString();
			}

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

		private double toDouble(DataRow row, EColumnIndex index)
		{
			return toDouble(row, (Int32)index);
		}

		/// <summary>
		/// Parsing uses the current culture, so a German decimal comma only reads correctly under a
		/// matching culture. Otherwise the text may fail to parse (giving 0.0) or be read
		/// differently. Any exception, such as an index outside the row, is swallowed and also
		/// gives 0.0.
		/// </summary>
		private double toDouble(DataRow row, Int32 index)
		{
			try
			{
				Double tryDouble;
				if (row[index].GetType() != typeof(DBNull) && Double.TryParse(row[index].ToString(), NumberStyles.Float,
					CultureInfo.CurrentCulture.NumberFormat, out tryDouble))
				{
					return tryDouble;
				}
			}
			catch (Exception)
			{
				// ignored
			}

			return 0.0;
		}

		private Int32 toInt(DataRow row, EColumnIndex index)
		{
			return toInt(row, (Int32)index);
		}

		private Int32 toInt(DataRow row, Int32 index)
		{
			Int32 tryInt;
			if (Int32.TryParse(row[index].ToString(), NumberStyles.Integer, CultureInfo.CurrentCulture.NumberFormat, out tryInt))
			{
				return tryInt;
			}

			return 0;
		}
	}
}
