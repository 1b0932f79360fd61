using SellaVia.Data;
using SellaVia.Measurement;
using ProFi.Contracts;
using ProFi.Project;
using System;
using System.Data;
using System.Globalization;
using System.Windows.Forms;
using ExcelDataReader;
using System.IO;


namespace Pririra.ExcelUnitTests {
	public class ExcelDataRootGenerator {

		public ExcelDataRootGenerator() {
		}

		public string DesignCode { get; set; }

		public int FirstDataRowNumber { get; set; }

		public int LastDataRowNumber { get; set; }

		public int DataRowsCount {
			// Counts both ends, e.g. rows 5 to 14 give 10.
			get { return LastDataRowNumber - FirstDataRowNumber + 1; }
		}

		internal void SaveAsHDB(IDataElementService elementService, string xlsPath) {

            // A missing file adds nothing and raises no error.
            if (File.Exists(xlsPath))
            {
                var stream = File.Open(xlsPath, FileMode.Open, FileAccess.Read);
                //Reading from a OpenXml Excel file (2007 format; *.xlsx)
                IExcelDataReader excelReader = ExcelReaderFactory.CreateOpenXmlReader(stream);

                //DataSet - The result of each spreadsheet will be created in the result.Tables
                DataSet source = excelReader.AsDataSet();
                // AsDataSet has already copied the sheets into memory, so the reader can be closed
                // before the rows are used.
                excelReader.Close();

                // Only the first sheet is read; other sheets are ignored.
                DataTable sourceTable = source.Tables[0];

                    // Row numbers are 1-based and DataTable rows 0-based, so row 3 is Rows[2]; a
                    // range beyond the table throws IndexOutOfRangeException.
                    int first = FirstDataRowNumber - 1;
                    int last = LastDataRowNumber - 1;
                    for (int i = first; i <= last; i++) {
                        DataRow row = sourceTable.Rows[i];
                        // The cast requires HDBPosition to be a StructureElement; positions are
                        // added in row order.
                        elementService.Add((StructureElement)Convert(i, row, DesignCode));
                    }
            }
        }


        /// <summary>
        /// Builds one position from a row, starting from fixed defaults and then overriding them
        /// from the cells; text cells are matched exactly, so any other spelling falls back to the
        /// default branch.
        /// </summary>
        public HDBPosition Convert(int excelRowId, DataRow row, string designCode) {

			#region common data

			HDBPosition position = new HDBPosition();

			// Column 1 must hold text; a numeric or blank cell makes this cast throw.
			position.Name = (string)row[1];

			position.Common.DesignCode = designCode;

            // UnitCase later decides how the column dimensions a and b are filled.
            position.Common.UnitCase = System.Convert.ToInt32(row[(int)EColumnIndex.No]);
            // Flat slab is the default and is replaced only for the three component types handled
            // below.
            position.Geometry.Slab.SlabType = EnumDictionary.SlabTyp.Flat_slab;
			position.Common.Product = EProduct.ETA_EU;

			position.Pririra.DirectionOfFDB = ELatticeGirderDirection.Horizontal;
            // "Stiel" selects a steel column; every other value, blank included, selects a
            // concrete wall.
            position.Pririra.DirectionOfLoad = row[(int)EColumnIndex.Laengskrafteinleitung] as string == "Stiel" ? EDirectionOfLoad.SteelColumn : EDirectionOfLoad.ConcreteWall;
            // Fixed lattice girder defaults that no cell overrides.
            position.Pririra.DistanceBesideColumn.set_Value(Linear.mm, 39);
            position.Pririra.DistanceToFaceOfColumn.set_Value(Linear.mm, 0);
            position.Pririra.MaxLatticeGirderLength.set_Value(Linear.mm, 800);
            position.Pririra.JointParallelToFDB = false;
			position.Pririra.JointPerpendicularToFDB = false;
			position.Pririra.UpperLoopOfDiagonals.set_Value(Linear.mm, 50);
			position.Pririra.VerificationOfShear = false;
            // Only the exact text "ja" enables parallel alignment.
            position.Pririra.ParallelAligned = row[(int)EColumnIndex.Spannrichtungen_aufeinander_abgestimmt] as string == "ja";

            // "parallel2" and "orthogonal" select their strategies; any other text, or a blank
            // cell, leaves the choice automatic.
            switch (row[(int)EColumnIndex.Anordnung] as string)
            {
                case "parallel2":
                    position.Pririra.ArrangementStrategy = EArrangementStrategy.Parellel;
                    break;

                case "orthogonal":
                    position.Pririra.ArrangementStrategy = EArrangementStrategy.Orthogonal;
                    break;
                default:
                    position.Pririra.ArrangementStrategy = EArrangementStrategy.Automatic;
                    break;
            }

            // Component types other than the three listed keep the flat slab and get no footing or
            // bond proof settings.
            switch (row[(int)EColumnIndex.Bauteil] as string)
            {
                case "Einzelfundament":
                    position.Geometry.Slab.SlabType = EnumDictionary.SlabTyp.Pad_footing;//Einzelfundament
                    position.Geometry.Slab.set_SingleFoundationLX(Linear.mm, toDouble(row, EColumnIndex.l_x));
                    position.Geometry.Slab.set_SingleFoundationLY(Linear.mm, toDouble(row, EColumnIndex.l_y));
                    // Spreads the load over the footing area, e.g. V_Ed 1.2 with lx and ly of 2000
                    // mm gives 1.2 * 1000 / (2 * 2) = 300 kN/m².
                    position.Loads.StaticLoad.set_Sigma0(Distributedload.kN_m2, toDouble(row, EColumnIndex.V_Ed)*1000 / (position.Geometry.Slab.get_SingleFoundationLX(Linear.m) * position.Geometry.Slab.get_SingleFoundationLY(Linear.m)));
                    position.Arrangement.Art = EnumDictionary.HDBArt.Einzelfundament;
                    break;

                case "Bodenplatte":
                    position.Geometry.Slab.SlabType = EnumDictionary.SlabTyp.Base_plate;//Bodenplatte
                    position.Loads.StaticLoad.set_Sigma0(Distributedload.kN_m2, toDouble(row, EColumnIndex.sig_0));
                    position.Arrangement.Art = EnumDictionary.HDBArt.Einzelfundament;
                    break;

                case "Elementdecke":
                    position.Geometry.Slab.SlabType = EnumDictionary.SlabTyp.Element_slab;//Elementdecke

                    position.Pririra.VerificationOfShear = true;
                    // "glatt" gives a smooth joint; anything else counts as rough.
                    position.Pririra.SurfaceRoughness = row[(int)EColumnIndex.Fugenstr].ToString() == "glatt" ? Contracts.ESurfaceRoughness.Smooth : Contracts.ESurfaceRoughness.Rough;
                    position.Pririra.BondProof.DeductibleLoad.set_Value(Distributedload.kN_m2, toDouble(row, EColumnIndex.g_d_Plus_q_d));
                    // Enum.Parse needs the cell text to name an ELatticeGirderType member and
                    // throws ArgumentException otherwise.
                    position.Pririra.BondProof.AssemblingLatticeGirderProperties.Type = (ProFi.Contracts.ELatticeGirderType)Enum.Parse(typeof(ProFi.Contracts.ELatticeGirderType), row[(int)EColumnIndex.FDB].ToString());
                    position.Pririra.BondProof.AssemblingLatticeGirderProperties.Height.set_Value(Linear.cm, toDouble(row, EColumnIndex.h_MT));
                    position.Pririra.BondProof.AssemblingLatticeGirderProperties.Diagonal.set_Value(Linear.mm, toDouble(row, EColumnIndex.MT_d_s));


                    position.Pririra.BondProof.AssemblingGirderDistance.set_Value(Linear.mm, toDouble(row, EColumnIndex.MT_r));
                    position.Pririra.BondProof.AdditionalLatticeGirderProperties.Type = (ProFi.Contracts.ELatticeGirderType)Enum.Parse(typeof(ProFi.Contracts.ELatticeGirderType), row[(int)EColumnIndex.FDBZT].ToString());
                    position.Pririra.BondProof.AdditionalLatticeGirderProperties.Height.set_Value(Linear.cm, toDouble(row, EColumnIndex.h_ZT));
                    position.Pririra.BondProof.AdditionalLatticeGirderProperties.Diagonal.set_Value(Linear.mm, toDouble(row, EColumnIndex.ZT_d_s));
                    break;
            }

			// Spaces are stripped, so "C 30/37" becomes "C30/37".
			position.Geometry.Slab.Concrete = System.Convert.ToString(row[(int)EColumnIndex.Betongueteklasse]).Replace(" ", "");

			position.Geometry.Slab.ReinforcementInputOptionIndex = EInputOptionsReinforcement.Normal;

			// The reinforcement ratio is set only when the slab uses the simple rho provider.
			rhoSimple rho = position.Geometry.Slab.RhoProvider as rhoSimple;
			if (rho != null) {
				double f_ck = toDouble(row, EColumnIndex.f_cd);
				// rho_l in percent, capped by the rounded f_cd term and by 2, e.g. rho_l 0.005 and
				// f_cd 20 give min(0.5, min(2.3, 2)) = 0.5.
				rho.Rho = Math.Min(toDouble(row, EColumnIndex.rho_l) * 100, Math.Min(Math.Round(0.5 * f_ck / 434.7826086956522 * 100, 2), 2));
				rho.RhoY = Math.Min(toDouble(row, EColumnIndex.rho_l) * 100, Math.Min(Math.Round(0.5 * f_ck / 434.7826086956522 * 100, 2), 2));
			}

			position.Geometry.Slab.h.set_Value(Linear.mm, toDouble(row, EColumnIndex.h));
			position.Geometry.Slab.dm.set_Value(Linear.mm, toDouble(row, EColumnIndex.d_m));

			position.Geometry.Column.PenetrationDepth.set_Value(Linear.mm, toDouble(row, EColumnIndex.h_a));

            // Cases 5 to 7 make a square column from a, case 8 a square from b, case 9 swaps a and
            // b; cases 8 and 9 also switch on automatic influence.
            switch (position.Common.UnitCase)
            {
                case 5:
                case 6:
                case 7:
                    position.Geometry.Column.a.set_Value(Linear.mm, toDouble(row, EColumnIndex.a));
                    position.Geometry.Column.b.set_Value(Linear.mm, toDouble(row, EColumnIndex.a));
                    break;
                case 8:
                    position.Geometry.Column.a.set_Value(Linear.mm, toDouble(row, EColumnIndex.b));
                    position.Geometry.Column.b.set_Value(Linear.mm, toDouble(row, EColumnIndex.b));
                    position.Geometry.Column.IsAutoInfluence = true;
                    break;
                case 9:
                    position.Geometry.Column.a.set_Value(Linear.mm, toDouble(row, EColumnIndex.b));
                    position.Geometry.Column.b.set_Value(Linear.mm, toDouble(row, EColumnIndex.a));
                    position.Geometry.Column.IsAutoInfluence = true;
                    break;
                default:
                    position.Geometry.Column.a.set_Value(Linear.mm, toDouble(row, EColumnIndex.a));
                    position.Geometry.Column.b.set_Value(Linear.mm, toDouble(row, EColumnIndex.b));
                    break;
            }

            // Edge distances a_r and b_r are set the same way for every unit case.
            position.Geometry.Column.c.set_Value(Linear.mm, toDouble(row, EColumnIndex.a_r));
            position.Geometry.Column.e.set_Value(Linear.mm, toDouble(row, EColumnIndex.b_r));


            position.Geometry.Slab.Co.set_Value(Linear.mm, toDouble(row, EColumnIndex.c_nom_o));
			position.Geometry.Slab.Cu.set_Value(Linear.mm, toDouble(row, EColumnIndex.c_nom_u));

			position.Loads.StaticLoad.VEd.set_Value(Pointload.MN, toDouble(row, EColumnIndex.V_Ed));
			position.Loads.StaticLoad.set_Sigma0(Distributedload.kN_m2, toDouble(row, EColumnIndex.sig_0));
			position.Loads.StaticLoad.set_Mx(PointMoment.MNm, toDouble(row, EColumnIndex.M_Ed_x));
			position.Loads.StaticLoad.set_M_Y(PointMoment.MNm, toDouble(row, EColumnIndex.M_Ed_y));


			// beta is turned into a percentage increase, e.g. 1.15 gives 15; static and dynamic
			// loads get the same value.
			position.Loads.StaticLoad.LoadIncreasePercent = (toDouble(row, EColumnIndex.beta) - 1.0) * 100.0;
			position.Loads.DynamicLoad.dynLoadIncreasePercent = (toDouble(row, EColumnIndex.beta) - 1.0) * 100.0;

			// Sigma0 is automatic by default; only pad footings change this below.
			position.Loads.StaticLoad.IsSigma0Auto = true;
			IPerimeterOption perimeter = position.Loads.StaticLoad.CalcOptions.GetCalcOption<IPerimeterOption>();
			// Inner perimeter option 0 unless the cell text contains "PSV", which selects 1.
			perimeter.InnerOptions = 0;
            if (row[(int)EColumnIndex.Perimeter].ToString().Contains("PSV"))
            {
                perimeter.InnerOptions = 1;
            }
            if (position.Geometry.Slab.SlabType == EnumDictionary.SlabTyp.Pad_footing)
            {
                // A pad footing computes sigma0 automatically only when the sig_0 cell is below
                // 0.001, which includes a blank cell.
                position.Loads.StaticLoad.IsSigma0Auto = toDouble(row, EColumnIndex.sig_0) < 0.001;
            }
            
            ((ETAOption)position.Options.Current).IsSoilPressureIterative = row[(int)EColumnIndex.Bettung].ToString().Contains("iterativ");

            // Any text containing "ja" enables the load check.
            position.Loads.StaticLoad.IsLoadDin4149 = row[(int)EColumnIndex.Lastnachweis].ToString().Contains("ja");
			position.Loads.StaticLoad.PunchingShearforceEarthquake.set_Value(Pointload.MN, toDouble(row, EColumnIndex.V_Ed_Erdbeben));
			position.Loads.StaticLoad.set_Sigma0Earthquake(Distributedload.kN_m2, toDouble(row, EColumnIndex.sig_0_Erdbeben));


			// The list is cleared first, so a position never has more than one opening.
			position.Geometry.OpeningsList.Clear();
			double dx = toDouble(row, EColumnIndex.d_x);
			double dy = toDouble(row, EColumnIndex.d_y);

			// An opening is added only when dx + dy exceeds 1 cm, e.g. 0 and 0 give none, 20 and 0
			// give one.
			if (dx + dy > 1) {
				Opening opening = new Opening();
				opening.set_xs(Linear.cm, toDouble(row, EColumnIndex.x_s));
				opening.set_ys(Linear.cm, toDouble(row, EColumnIndex.y_s));
				opening.set_dx(Linear.cm, dx);
				opening.set_dy(Linear.cm, dy);

				position.Geometry.OpeningsList.Add(opening);
			}

            // The Method cell is truncated to an integer; 0, negative or blank turns fatigue
            // design off.
            if ((int)toDouble(row, EColumnIndex.Method) > 0)
            {
			    position.Pririra.IsFatigueDesign = true;
			    // 1 selects one increasing load, and any other positive value selects two loads.
			    position.Pririra.FatigueDesign.DesignCase = (int)toDouble(row, EColumnIndex.Method) == 1 ? EFatigueLoadingCase.OneLoadIncreasingFromMinToMax : EFatigueLoadingCase.TwoLoadsFromMinToMax;
			    position.Pririra.FatigueDesign.NumberOfLoadCycles = (int)toDouble(row, EColumnIndex.Lastwechselzahl);
			    position.Pririra.FatigueDesign.Min.set_Value(Pointload.MN, toDouble(row, EColumnIndex.min_Ved));
			    position.Pririra.FatigueDesign.Max.set_Value(Pointload.MN, toDouble(row, EColumnIndex.max_Ved));
            }
            else
            {
                position.Pririra.IsFatigueDesign = false;
            }

			return position;

			#endregion
		}

		private double toDouble(System.Data.DataRow row, EColumnIndex index){
			return toDouble(row, (int)index);
		}

		/// <summary>
		/// Cells are read as text and parsed with the current culture; for numeric cells this
		/// matches the culture used by ToString.
		/// </summary>
		private double toDouble(System.Data.DataRow row, int index) {
			try {
				// DBNull cells fall through to 0.
				if (row[index].GetType() != typeof(DBNull)) {
                   
					double value;
					// NumberStyles.Float accepts signs, exponents and a decimal point, but no
					// thousands separators.
					if (double.TryParse(row[index].ToString(), NumberStyles.Float,
						CultureInfo.CurrentCulture.NumberFormat, out value))
						return value;
				}
			} catch (Exception) {
			}
			// Blank cells, unparseable text and any exception, such as an index outside the row,
			// all yield 0.
			return 0.0;
		}
	}
}
