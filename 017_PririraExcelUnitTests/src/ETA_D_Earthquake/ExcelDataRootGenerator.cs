using System;
using System.Data;
using System.Linq;
using System.IO;
using System.Globalization;

using ProFi.Project;
using ProFi.Contracts;
using ProFi.Contracts.EnumDictionary;
using SellaVia.Measurement;
using SellaVia.Data;

using ExcelDataReader;

namespace Pririra.ExcelUnitTests.ETA_D_Earthquake
{
    /// <summary>
    /// Importiert ein Excel-file, konvertiert es in eine *.hdb Datenbank.
    /// Erzeugt für jede Zeile im Excel-file eine Position mit allen Eingabe-Werten.
    /// </summary>
    public class ExcelDataRootGenerator
    {
        public ExcelDataRootGenerator()
        {
        }

        /// <summary>
        /// Copied unchanged into Common.DesignCode of every position that SaveAsHDB creates.
        /// </summary>
        public string DesignCode { get; set; }

        public int FirstDataRowNumber { get; set; } // must be redefined, if Excel datasource for new design-code. Excel-row-No of 1.position.

        public int LastDataRowNumber { get; set; }  // must be redefined, if LXP-file must be splitted. Excel-row-No of last position.

        /// <summary>
        /// Both bounds count, e.g. rows 5 to 7 give 7 - 5 + 1 = 3 positions.
        /// </summary>
        public int DataRowsCount { get { return LastDataRowNumber - FirstDataRowNumber + 1; } }  // Anzahl der Positionen.

        /// <summary>
        /// Does nothing if the file is missing; otherwise every row in the range is converted and
        /// added in order, and a range reaching past the sheet's rows throws from the Rows indexer.
        /// </summary>
        internal void SaveAsHDB(IDataElementService elementService, string xlsPath)
        {
            if (File.Exists(xlsPath))
            {
                IExcelDataReader excelReader = ExcelReaderFactory.CreateOpenXmlReader(File.Open(xlsPath, FileMode.Open, FileAccess.Read));
                var dataSet = excelReader.AsDataSet();
                excelReader.Close();

                // Only the first sheet is read; other sheets in the workbook are ignored.
                DataTable dataTable = dataSet.Tables[0];

                // The row numbers are taken as 1-based, so Excel row 5 becomes table index 4.
                var start = FirstDataRowNumber - 1;
                var end = LastDataRowNumber - 1;
                for (int r = start; r <= end; r++)
                {
                    DataRow dataRow = dataTable.Rows[r];
                    var newPosition = Convert(r, dataRow, DesignCode);
                    elementService.Add(newPosition);
                }
            }
        }

        public HDBPosition Convert(int excelRowId, DataRow row, string designCode)
        {
            HDBPosition forReturn = new HDBPosition();
            // The name cell is cast directly, so an empty or numeric cell in column 1 throws.
            forReturn.Name = (string)row[1];
            // Column 2 must hold a number, because Convert.ToInt32 throws on DBNull or non-numeric
            // text; the value later picks the column-size mapping.
            forReturn.Common.DesignCode = designCode;
            forReturn.Common.UnitCase = System.Convert.ToInt32(row[2]);

            // Default slab type, which the structure-type switch below replaces for the three
            // recognised texts.
            forReturn.Geometry.Slab.SlabType = (SlabTyp)SlabTyp.Slab; //SlabTyp.Slab; Unterschiedliche Plattenarten werden unterschiedlich behandelt.

            forReturn.Common.Product = EProduct.Pririra;

            forReturn.Pririra.DirectionOfFDB = ELatticeGirderDirection.Horizontal;
            // Only the exact text "Stiel" gives tension; any other text, a number or an empty cell
            // (as string yields null) gives compression.
            forReturn.Pririra.DirectionOfLoad = row[10] as string == "Stiel" ? EDirectionOfLoad.Tension : EDirectionOfLoad.Compression;
            forReturn.Pririra.DistanceBesideColumn.set_Value(Linear.mm, 39);
            forReturn.Pririra.DistanceToFaceOfColumn.set_Value(Linear.mm, 0);
            forReturn.Pririra.MaxLatticeGirderLength.set_Value(Linear.mm, 800.0);
            forReturn.Pririra.JointParallelToFDB = false;
            forReturn.Pririra.JointPerpendicularToFDB = false;
            forReturn.Pririra.UpperLoopOfDiagonals.set_Value(Linear.mm, 50);
            forReturn.Pririra.VerificationOfShear = false;
            // Exact match on "ja"; "Ja" or a blank cell gives false.
            forReturn.Pririra.ParallelAligned = row[6] as string == "ja";
            // Unrecognised text and empty cells fall to Standard.
            switch (row[5] as string)
            {
                case "parallel2":
                    forReturn.Pririra.ArrangementStrategy = EArrangementStrategy.Simple075d;
                    break;
                case "orthogonal":
                    forReturn.Pririra.ArrangementStrategy = EArrangementStrategy.Crosswise;
                    break;
                default:
                    forReturn.Pririra.ArrangementStrategy = EArrangementStrategy.Standard;
                    break;
            }

            rhoSimple rho;

            // Column 3 selects the structure type; any other text leaves the default slab type and
            // skips the type-specific inputs.
            var tragart = row[3] as string;
            switch (tragart)
            {
                case "Einzelfundament":
                    forReturn.Geometry.Slab.SlabType = SlabTyp.FootingCompact;
                    forReturn.Geometry.Slab.set_SingleFoundationLX(Linear.mm, toDouble(row, EColumnIndex.l_x));
                    forReturn.Geometry.Slab.set_SingleFoundationLY(Linear.mm, toDouble(row, EColumnIndex.l_y));
                    var V_Ed = toDouble(row, EColumnIndex.V_Ed);
                    // Soil pressure is V_Ed times 1000 over the footing area in metres, e.g. V_Ed
                    // 1.2 with 2000 mm by 2000 mm gives 1200 / 4 = 300 kN/m²; the unconditional
                    // Sigma0 assignment further down replaces this value for every row.
                    forReturn.Loads.StaticLoad.set_Sigma0(Distributedload.kN_m2, V_Ed * 1000 / (forReturn.Geometry.Slab.get_SingleFoundationLX(Linear.m) * forReturn.Geometry.Slab.get_SingleFoundationLY(Linear.m)));
                    forReturn.Arrangement.Art = HDBArt.Foundation;
                    break;
                case "Bodenplatte":
                    forReturn.Geometry.Slab.SlabType = SlabTyp.Bottom;
                    forReturn.Loads.StaticLoad.set_Sigma0(Distributedload.kN_m2, toDouble(row, EColumnIndex.sig_0));
                    forReturn.Arrangement.Art = HDBArt.Foundation;
                    break;
                case "Elementdecke":
                    forReturn.Geometry.Slab.SlabType = SlabTyp.Composite;
                    forReturn.Pririra.VerificationOfShear = true;
                    // DBNull.ToString() is empty, so a blank cell counts as rough; only "glatt"
                    // gives smooth.
                    forReturn.Pririra.SurfaceRoughness = (row[135].ToString()) == "glatt" ? Pririra.Contracts.ESurfaceRoughness.smooth : Pririra.Contracts.ESurfaceRoughness.rough;
                    forReturn.Pririra.BondProof.DeductibleLoad.set_Value(Distributedload.kN_m2, toDouble(row, EColumnIndex.g_d_Plus_q_d));
                    // Any text containing "FDB" is reduced to "FDBII" before parsing; Enum.Parse
                    // throws for any other text that is not an ELatticeGirderType name, including
                    // an empty cell.
                    var typeColEZ = row[241].ToString();
                    if (typeColEZ.Contains("FDB"))
                    {
                        typeColEZ = "FDBII";
                    }
                    forReturn.Pririra.BondProof.AssemblingLatticeGirderProperties.Type = (ELatticeGirderType)Enum.Parse(typeof(ELatticeGirderType), typeColEZ);
                    forReturn.Pririra.BondProof.AssemblingLatticeGirderProperties.Height.set_Value(Linear.cm, toDouble(row, EColumnIndex.h_MT)); // Höhe Pririra-Träger, Wert aus SW. in Übereinstimmung mit WertTR-Zeichnung.
                    forReturn.Pririra.BondProof.AssemblingLatticeGirderProperties.Diagonal.set_Value(Linear.mm, toDouble(row, EColumnIndex.MT_d_s)); // d_s Pririra-Träger, Wert aus SW, in Übereinstimmung mit WertTR-Zeichnung.
                    forReturn.Pririra.BondProof.AssemblingGirderDistance.set_Value(Linear.mm, toDouble(row, EColumnIndex.MT_r));
                    var typeColZT = row[244].ToString();
                    if (typeColZT.Contains("FDB"))
                    {
                        typeColZT = "FDBII";
                    }
                    forReturn.Pririra.BondProof.AdditionalLatticeGirderProperties.Type = (ELatticeGirderType)Enum.Parse(typeof(ELatticeGirderType), typeColZT);
                    forReturn.Pririra.BondProof.AdditionalLatticeGirderProperties.Height.set_Value(Linear.cm, toDouble(row, EColumnIndex.h_ZT)); // Höhe Pririra-Träger, Wert aus SW. in Übereinstimmung mit WertTR-Zeichnung.
                    forReturn.Pririra.BondProof.AdditionalLatticeGirderProperties.Diagonal.set_Value(Linear.mm, toDouble(row, EColumnIndex.ZT_d_s)); // d_s Pririra-Träger, Wert aus SW, in Übereinstimmung mit WertTR-Zeichnung.
                    break;
            }

            // Spaces are stripped, e.g. "C 30/37" becomes "C30/37".
            forReturn.Geometry.Slab.Concrete = System.Convert.ToString(row[12]).Replace(" ", "");
            forReturn.Geometry.Slab.ReinforcementInputOptionIndex = EInputOptionsReinforcement.Ratio; // C, MatchParameters
            // The ratios are written only when the slab's provider is a rhoSimple; otherwise none
            // of the columns below are read into it.
            rho = forReturn.Geometry.Slab.RhoProvider as rhoSimple;
            if (rho != null)
            {
                var fcd = toDouble(row, EColumnIndex.f_cd);
                // The ratio is the smaller of rho_l times 100 and a cap of
                // 0.5·fcd/434.7826086956522·100 rounded to two places, itself limited to 2; e.g.
                // fcd 20 gives 2.3, capped to 2, so rho_l 0.015 gives 1.5. RhoY gets the same
                // value.
                rho.Rho = Math.Min(toDouble(row, EColumnIndex.rho_l) * 100, Math.Min(Math.Round(0.5 * fcd / 434.7826086956522 * 100, 2), 2));
                rho.RhoY = Math.Min(toDouble(row, EColumnIndex.rho_l) * 100, Math.Min(Math.Round(0.5 * fcd / 434.7826086956522 * 100, 2), 2));
            }
            forReturn.Geometry.Slab.h.set_Value(Linear.mm, toDouble(row, EColumnIndex.h));
            forReturn.Geometry.Slab.dm.set_Value(Linear.mm, toDouble(row, EColumnIndex.d_m));
            forReturn.Geometry.Column.PenetrationDepth.set_Value(Linear.mm, toDouble(row, EColumnIndex.h_a));

            // Unit cases 5 to 7 use column a for both sides, 8 uses b for both, 9 puts b into a
            // and a into b, and all others use a and b directly.
            switch (forReturn.Common.UnitCase)
            {
                case 5: //Innensäule
                case 6: //Randwand
                case 7: //Eckwand
                    forReturn.Geometry.Column.a.set_Value(Linear.mm, toDouble(row, EColumnIndex.a));
                    forReturn.Geometry.Column.b.set_Value(Linear.mm, toDouble(row, EColumnIndex.a));
                    break;
                case 8: // Kragstütze
                    forReturn.Geometry.Column.a.set_Value(Linear.mm, toDouble(row, EColumnIndex.b));
                    forReturn.Geometry.Column.b.set_Value(Linear.mm, toDouble(row, EColumnIndex.b));
                    forReturn.Geometry.Column.IsAutoInfluence = true;
                    break;
                case 9: // Stahlstütze
                    forReturn.Geometry.Column.a.set_Value(Linear.mm, toDouble(row, EColumnIndex.b));
                    forReturn.Geometry.Column.b.set_Value(Linear.mm, toDouble(row, EColumnIndex.a));
                    forReturn.Geometry.Column.IsAutoInfluence = true;
                    break;
                default:
                    forReturn.Geometry.Column.a.set_Value(Linear.mm, toDouble(row, EColumnIndex.a));
                    forReturn.Geometry.Column.b.set_Value(Linear.mm, toDouble(row, EColumnIndex.b));
                    break;
            }

            forReturn.Geometry.Column.c.set_Value(Linear.mm, toDouble(row, EColumnIndex.a_r));
            forReturn.Geometry.Column.e.set_Value(Linear.mm, toDouble(row, EColumnIndex.b_r));

            forReturn.Geometry.Slab.Co.set_Value(Linear.mm, toDouble(row, EColumnIndex.c_nom_o));
            forReturn.Geometry.Slab.Cu.set_Value(Linear.mm, toDouble(row, EColumnIndex.c_nom_u));

            forReturn.Loads.StaticLoad.VEd.set_Value(Pointload.MN, toDouble(row, EColumnIndex.V_Ed));

            // Runs for every structure type, so the sig_0 column overrides the soil pressure set
            // in the switch above.
            forReturn.Loads.StaticLoad.set_Sigma0(Distributedload.kN_m2, toDouble(row, EColumnIndex.sig_0));
            forReturn.Loads.StaticLoad.set_Mx(PointMoment.MNm, toDouble(row, EColumnIndex.M_Ed_x));
            forReturn.Loads.StaticLoad.set_M_Y(PointMoment.MNm, toDouble(row, EColumnIndex.M_Ed_y));

            // beta 1.15 gives 15 percent; a blank beta reads as 0 and gives -100 percent.
            forReturn.Loads.StaticLoad.LoadIncreasePercent = (toDouble(row, EColumnIndex.beta) - 1) * 100;
            forReturn.Loads.DynamicLoad.dynLoadIncreasePercent = (toDouble(row, EColumnIndex.beta) - 1) * 100;

            forReturn.Loads.StaticLoad.IsSigma0Auto = true;

            // The inner perimeter option is reset to 0 and set to 1 only when column 8 contains
            // "PSV".
            var perimeterOption = forReturn.Loads.StaticLoad.CalcOptions.GetCalcOption<IPerimeterOption>();
            perimeterOption.InnerOptions = 0;
            if (row[8].ToString().Contains("PSV"))
            {
                perimeterOption.InnerOptions = 1;
            }

            if (forReturn.Geometry.Slab.SlabType == SlabTyp.FootingCompact)
            {
                // For compact footings the soil pressure stays automatic only when sig_0 is under
                // 0.001, which includes a blank cell read as 0.
                forReturn.Loads.StaticLoad.IsSigma0Auto = toDouble(row, EColumnIndex.sig_0) < 0.001;
            }

            // zuerst einstellen:
            ((ETAOption)forReturn.Options.Current).IsSoilPressureIterative = row[7].ToString().Contains("iterativ");
            // Substring test, so any text containing "ja" sets it.
            forReturn.Loads.StaticLoad.IsLoadDin4149 = row[9].ToString().Contains("ja");

            // jetzt die Einstellungen:
            forReturn.Loads.StaticLoad.PunchingShearforceEarthquake.set_Value(Pointload.MN, toDouble(row, EColumnIndex.V_Ed_Erdbeben));
            // Writes the earthquake soil pressure column through the load's kN/m² indexer.
            forReturn.Loads.StaticLoad[Distributedload.kN_m2] = toDouble(row, EColumnIndex.sig_0_Erdbeben);

            // Any existing openings are cleared so that at most one opening from this row is kept.
            forReturn.Geometry.OpeningsList.Clear();
            var d_x = toDouble(row, EColumnIndex.d_x);
            var d_y = toDouble(row, EColumnIndex.d_y);
            // An opening is created only when d_x plus d_y exceeds 1 cm; blank size cells read as
            // 0 and produce none.
            if (d_x + d_y > 1)
            {
                var opening = new Opening();
                opening[Linear.cm] = toDouble(row, EColumnIndex.x_s);
                opening.set_ys(Linear.cm, toDouble(row, EColumnIndex.y_s));
                opening.set_dx(Linear.cm, d_x);
                opening.set_dy(Linear.cm, d_y);
                forReturn.Geometry.OpeningsList.Add(opening);
            }

            // Method 0 or blank disables fatigue; 1 selects the one-direction case and any other
            // positive value the two-direction case.
            if ((int)toDouble(row, EColumnIndex.Method) > 0)
            {
                forReturn.Pririra.IsFatigueDesign = true;
                forReturn.Pririra.FatigueDesign.DesignCase = (int)toDouble(row, EColumnIndex.Method) == 1 ? EFatigueLoadingCase.Case1_1Directions : EFatigueLoadingCase.Case2_2Directions;
                forReturn.Pririra.FatigueDesign.NumberOfLoadCycles = (int)toDouble(row, EColumnIndex.Lastwechselzahl);
                forReturn.Pririra.FatigueDesign.Min.set_Value(Pointload.MN, toDouble(row, EColumnIndex.min_Ved));
                forReturn.Pririra.FatigueDesign.Max.set_Value(Pointload.MN, toDouble(row, EColumnIndex.max_Ved));
            }
            else
            {
                forReturn.Pririra.IsFatigueDesign = false;
            }

            return forReturn;
        }

        /// <summary>
        /// The enum value is used directly as the zero-based column index.
        /// </summary>
        private double toDouble(DataRow row, EColumnIndex index)
        {
            return toDouble(row, (int)index);
        }

        /// <summary>
        /// Returns 0 for DBNull, text that does not parse as a float in the current culture, or any
        /// exception such as an index outside the row's columns.
        /// </summary>
        private double toDouble(DataRow row, int index)
        {
            try
            {
                double forReturn;
                // A numeric cell's ToString uses the current culture, so parsing it back with the
                // same culture reads the same value.
                if (row[index].GetType() != typeof(DBNull) &&
                    Double.TryParse(row[index].ToString(),
                                    NumberStyles.Float,
                                    CultureInfo.CurrentCulture.NumberFormat,
                                    out forReturn))
                {
                    return forReturn;
                }
            }
            catch (Exception)
            {
            }

            return 0;
        }
    }
}
