using System;
using System.Data;
using System.Globalization;
using System.IO;
using Pririra.Calculation.ETA;
using SellaVia.Data;
using ExcelDataReader;
using Pririra.Calculation.Contracts;
using ProFi.Contracts;
using ProFi.Project;
using SellaVia.Measurement;
using Pririra.Contracts;

namespace Pririra.ExcelUnitTests.ETA_NOR
{
    public class ExcelDataRootGenerator
    {
        public ExcelDataRootGenerator()
        { }

        public string DesignCode {
            get;
            set;
        }

        public int FirstDataRowNumber {
            get;
            set;
        }

        public int LastDataRowNumber {
            get;
            set;
        }

        /// <summary>
        /// Counts rows inclusively, so first row 5 and last row 7 give 3.
        /// </summary>
        public int DataRowsCount
        {
            get
            {
                return LastDataRowNumber - FirstDataRowNumber + 1;
            }
        }

        /// <summary>
        /// Liest Excel ein und speichert in alls als HDB
        /// </summary>
        internal void SaveAsHDB(IDataElementService elementService, string xlsPath)
        {
            // A missing file adds nothing and raises no error.
            if (File.Exists(xlsPath))
            {
                var excelDataReader = ExcelReaderFactory.CreateOpenXmlReader(File.Open(xlsPath, FileMode.Open, FileAccess.Read));
                // The whole workbook is read into a DataSet before the reader is closed, and only
                // its first table is used.
                var dataSet = excelDataReader.AsDataSet();
                excelDataReader.Close();
                var table = dataSet.Tables[0];
                // Row numbers are 1-based and inclusive while table rows are 0-based, so
                // FirstDataRowNumber 3 reads table row 2. A LastDataRowNumber beyond the table
                // makes Rows throw.
                for (var rowIndex = FirstDataRowNumber - 1; rowIndex <= LastDataRowNumber - 1; rowIndex++)
                {
                    var row = table.Rows[rowIndex];

                    elementService.Add(Convert(rowIndex, row, DesignCode));
                }

            }

        }

        /// <summary>
        /// Builds one position from one row, starting from fixed defaults and then overriding them
        /// from the cells. Text cells are compared exactly, so a value with different case or
        /// spelling falls to the default branch.
        /// </summary>
        public HDBPosition Convert(int excelRowId, DataRow row, string designCode)
        {
            var position = new HDBPosition();
            // The name cell must hold text; a cell of another type fails the cast.
            position.Name = (string)row[(int)EColumnIndex.Name];
            position.Common.DesignCode = designCode;
            // UnitCase drives the column size selection further down; an empty cell cannot be
            // converted here.
            position.Common.UnitCase = System.Convert.ToInt32(row[(int)EColumnIndex.Fall]);
            position.Geometry.Slab.SlabType = ProFi.Contracts.EnumDictionary.SlabTyp.Slab;
            position.Common.Product = EProduct.Pririra;
            position.Pririra.DirectionOfFDB = ELatticeGirderDirection.Horizontal; //default
            // Only the text "Stiel" gives tension; any other value, including an empty cell, gives
            // compression.
            position.Pririra.DirectionOfLoad = (row[(int)EColumnIndex.Lasteinleitung] as string == "Stiel") ? EDirectionOfLoad.Tension : EDirectionOfLoad.Compression;
            position.Pririra.DistanceBesideColumn.set_Value(Linear.mm, 39d); // default
            position.Pririra.DistanceToFaceOfColumn.set_Value(Linear.mm, 0d); // default
            position.Pririra.MaxLatticeGirderLength.set_Value(Linear.mm, 800d); //default
            position.Pririra.JointParallelToFDB = false; // default
            position.Pririra.JointPerpendicularToFDB = false; // default
            position.Pririra.UpperLoopOfDiagonals.set_Value(Linear.mm, 50d); //default
            position.Pririra.VerificationOfShear = false; //default
            position.Pririra.ParallelAligned = row[(int)EColumnIndex.ausgerichtet] as string == "ja";
            // Unknown or empty arrangement text falls back to the standard strategy.
            switch (row[(int)EColumnIndex.Anordnung] as string)
            {
                case "parallel2":
                    position.Pririra.ArrangementStrategy = EArrangementStrategy.Simple075d;
                    break;
                case "orthogonal":
                    position.Pririra.ArrangementStrategy = EArrangementStrategy.Crosswise;
                    break;
                default:
                    position.Pririra.ArrangementStrategy = EArrangementStrategy.Standard;
                    break;
            }
            if (row[(int)EColumnIndex.Art] as string == "Einzelfundament")
            {
                position.Geometry.Slab.SlabType = ProFi.Contracts.EnumDictionary.SlabTyp.FootingCompact;
                position.Geometry.Slab.set_SingleFoundationLX(Linear.mm, toDouble(row, EColumnIndex.l_x));
                position.Geometry.Slab.set_SingleFoundationLY(Linear.mm, toDouble(row, EColumnIndex.l_y));
                // Derives soil pressure from the footing load and area. With V_Ed 1.2, l_x 2000 mm
                // and l_y 1500 mm, this gives 1.2 * 1000 / (2 * 1.5) = 400 kN/m2.
                position.Loads.StaticLoad.set_Sigma0(Distributedload.kN_m2, toDouble(row, EColumnIndex.V_Ed) * 1000 / (position.Geometry.Slab.get_SingleFoundationLX(Linear.m) * position.Geometry.Slab.get_SingleFoundationLY(Linear.m)));
                position.Arrangement.Art = ProFi.Contracts.EnumDictionary.HDBArt.Foundation;
            }
            else if (row[(int)EColumnIndex.Art] as string == "Bodenplatte")
            {
                position.Geometry.Slab.SlabType = ProFi.Contracts.EnumDictionary.SlabTyp.Bottom;
                position.Loads.StaticLoad.set_Sigma0(Distributedload.kN_m2, toDouble(row, EColumnIndex.sig_0));
                position.Arrangement.Art = ProFi.Contracts.EnumDictionary.HDBArt.Foundation;
            }
            else if (row[(int)EColumnIndex.Art] as string == "Elementdecke")
            {
                // Only composite slabs get shear verification and bond-proof input; the other
                // kinds keep the defaults set above.
                position.Geometry.Slab.SlabType = ProFi.Contracts.EnumDictionary.SlabTyp.Composite;
                position.Pririra.VerificationOfShear = true;
                // Only the text "glatt" gives a smooth surface; everything else counts as rough.
                position.Pririra.SurfaceRoughness = (row[(int)EColumnIndex.FugeArt].ToString() == "glatt") ? Pririra.Contracts.ESurfaceRoughness.smooth : Pririra.Contracts.ESurfaceRoughness.rough;
                position.Pririra.BondProof.DeductibleLoad.set_Value(Distributedload.kN_m2, toDouble(row, EColumnIndex.g_d_Plus_q_d));
                // The lattice girder type text must match an ELatticeGirderType member name,
                // otherwise Enum.Parse throws.
                position.Pririra.BondProof.AssemblingLatticeGirderProperties.Type = (ELatticeGirderType)Enum.Parse(typeof(ELatticeGirderType), row[(int)EColumnIndex.Type_MT].ToString());
                position.Pririra.BondProof.AssemblingLatticeGirderProperties.Height.set_Value(Linear.cm, toDouble(row, EColumnIndex.h_MT));
                position.Pririra.BondProof.AssemblingLatticeGirderProperties.Diagonal.set_Value(Linear.mm, toDouble(row, EColumnIndex.MT_d_s));
                position.Pririra.BondProof.AssemblingGirderDistance.set_Value(Linear.mm, toDouble(row, EColumnIndex.MT_r));

                position.Pririra.BondProof.AdditionalLatticeGirderProperties.Type = (ELatticeGirderType)Enum.Parse(typeof(ELatticeGirderType), row[(int)EColumnIndex.Type_ZT].ToString());
                position.Pririra.BondProof.AdditionalLatticeGirderProperties.Height.set_Value(Linear.cm, toDouble(row, EColumnIndex.h_ZT));
                position.Pririra.BondProof.AdditionalLatticeGirderProperties.Diagonal.set_Value(Linear.mm, toDouble(row, EColumnIndex.ZT_d_s));

            }
            // Spaces are removed from the concrete class, so "C 30/37" becomes "C30/37".
            position.Geometry.Slab.Concrete = System.Convert.ToString(row[(int)EColumnIndex.Beton]).Replace(" ", "");
            position.Geometry.Slab.ReinforcementInputOptionIndex = EInputOptionsReinforcement.Ratio;
            // Rho is the smaller of rho_l as a percentage and a limit from f_cd that is capped at
            // 2. With f_cd 20 and rho_l 0.012, the limit is min(2.3, 2) = 2 and Rho becomes 1.2;
            // RhoY gets the same value.
            if (position.Geometry.Slab.RhoProvider is rhoSimple)
            {
                var fcd = toDouble(row, EColumnIndex.f_cd);
                (position.Geometry.Slab.RhoProvider as rhoSimple).Rho = Math.Min(toDouble(row, EColumnIndex.rho_l) * 100, Math.Min(Math.Round(0.5 * fcd / 434.7826086956522 * 100, 2), (double)2));
                (position.Geometry.Slab.RhoProvider as rhoSimple).RhoY = Math.Min(toDouble(row, EColumnIndex.rho_l) * 100, Math.Min(Math.Round(0.5 * fcd / 434.7826086956522 * 100, 2), (double)2));
            }
            //Positionsdaten
            position.Geometry.Slab.h.set_Value(Linear.mm, toDouble(row, EColumnIndex.h));
            position.Geometry.Slab.dm.set_Value(Linear.mm, toDouble(row, EColumnIndex.d_m));
            position.Geometry.Column.PenetrationDepth.set_Value(Linear.mm, toDouble(row, EColumnIndex.h_a));
            // Cases 5 to 7 use a for both sides, case 8 uses b for both, and case 9 swaps a and b;
            // cases 8 and 9 also turn on automatic influence.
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
            position.Geometry.Column.c.set_Value(Linear.mm, toDouble(row, EColumnIndex.a_r));
            position.Geometry.Column.e.set_Value(Linear.mm, toDouble(row, EColumnIndex.b_r));
            position.Geometry.Slab.Co.set_Value(Linear.mm, toDouble(row, EColumnIndex.c_nom_o));
            position.Geometry.Slab.Cu.set_Value(Linear.mm, toDouble(row, EColumnIndex.c_nom_u));

            //Lastdaten
            position.Loads.StaticLoad.VEd.set_Value(Pointload.MN, toDouble(row, EColumnIndex.V_Ed));
            // Sigma0 is set from sig_0 for every kind of position, after any value set in the
            // branches above.
            position.Loads.StaticLoad.set_Sigma0(Distributedload.kN_m2, toDouble(row, EColumnIndex.sig_0));
            position.Loads.StaticLoad.set_Mx(PointMoment.MNm, toDouble(row, EColumnIndex.M_Ed_x));
            position.Loads.StaticLoad.set_M_Y(PointMoment.MNm, toDouble(row, EColumnIndex.M_Ed_y));
            // beta is a factor converted to a percent increase, so 1.15 gives 15; an empty beta
            // cell reads as 0 and gives -100.
            position.Loads.StaticLoad.LoadIncreasePercent = (toDouble(row, EColumnIndex.beta) - 1) * 100;
            position.Loads.DynamicLoad.dynLoadIncreasePercent = (toDouble(row, EColumnIndex.beta) - 1) * 100;

            //Ausgangsdaten ETA
            position.Loads.StaticLoad.IsSigma0Auto = true; //immer ausw. Def.

            var perimeterOption = position.Loads.StaticLoad.CalcOptions.GetCalcOption<IPerimeterOption>();
            perimeterOption.InnerOptions = 0; //ja und nur Spalte geschlossen
            // The inner perimeter option becomes 1 when the beta_Faktor text contains "PSV",
            // otherwise it stays 0.
            if (row[(int)EColumnIndex.beta_Faktor].ToString().Contains("PSV"))
                perimeterOption.InnerOptions = 1; //ja mit Waffel-, Rundrippe- oder Plattenbalken

            // For compact footings, automatic soil pressure stays on only when sig_0 is below
            // 0.001.
            if (position.Geometry.Slab.SlabType == ProFi.Contracts.EnumDictionary.SlabTyp.FootingCompact)
                position.Loads.StaticLoad.IsSigma0Auto = toDouble(row, EColumnIndex.sig_0) < 0.001; //ausw. Def. falls Sigma0 Null ist

            ((ETAOption)position.Options.Current).IsSoilPressureIterative = row[(int)EColumnIndex.Iteration].ToString().Contains("iterativ");
            position.Loads.StaticLoad.IsLoadDin4149 = row[(int)EColumnIndex.Erdbeben].ToString().Contains("ja");

            position.Loads.StaticLoad.PunchingShearforceEarthquake.set_Value(Pointload.MN, toDouble(row, EColumnIndex.V_Ed_Erdbeben));
            position.Loads.StaticLoad[Distributedload.kN_m2] = toDouble(row, EColumnIndex.sig_0_Erdbeben);
            // Existing openings are cleared, and at most one is added, only when d_x + d_y exceeds
            // 1; empty cells read as 0 and add none.
            position.Geometry.OpeningsList.Clear();
            var dx = toDouble(row, EColumnIndex.d_x);
            var dy = toDouble(row, EColumnIndex.d_y);
            if (dx + dy > 1)
            {
                var newOpening = new Opening();
                newOpening[Linear.cm] = toDouble(row, EColumnIndex.x_s);
                newOpening.set_ys(Linear.cm, toDouble(row, EColumnIndex.y_s));
                newOpening.set_dx(Linear.cm, dx);
                newOpening.set_dy(Linear.cm, dy);
                position.Geometry.OpeningsList.Add(newOpening);
            }

            // Material flags are set only when NOR material options exist; the two flags other
            // than the aggregate size flag are always false.
            var normMaterialOption = position.Geometry.Slab.MaterialOptions.GetMaterialOption<NORMaterialOptions>();
            if (normMaterialOption != null)
            {
                normMaterialOption.IsMaximumAggregateSizeD_maxLittle16mm = row[(int)EColumnIndex.Groesstkorn_kleiner_16_mm].ToString().Contains("ja");
                normMaterialOption.IsCourseAggregateAmountLittle50Procent = false;
                normMaterialOption.IsSoftRockAsCoarseAggregate = false;
            }

            // Any Method value of 1 or more turns on fatigue design. The cast truncates, so 1.9
            // counts as 1 and selects the one-direction case, while any other positive value
            // selects the two-direction case.
            if ((int)toDouble(row, EColumnIndex.Method) > 0)
            {
                position.Pririra.IsFatigueDesign = true;
                position.Pririra.FatigueDesign.DesignCase = ((int)toDouble(row, EColumnIndex.Method) == 1) ? EFatigueLoadingCase.Case1_1Directions : EFatigueLoadingCase.Case2_2Directions;
                position.Pririra.FatigueDesign.NumberOfLoadCycles = (int)toDouble(row, EColumnIndex.Lastwechselzahl);
                position.Pririra.FatigueDesign.Min.set_Value(Pointload.MN, toDouble(row, EColumnIndex.min_Ved));
                position.Pririra.FatigueDesign.Max.set_Value(Pointload.MN, toDouble(row, EColumnIndex.max_Ved));
            }
            else
                position.Pririra.IsFatigueDesign = false;

            return position;
        }

        private double toDouble(DataRow row, EColumnIndex index)
        {
            return toDouble(row, (int)index);
        }

        /// <summary>
        /// Returns the cell as a number, or 0.0 when the cell is DBNull, cannot be parsed, or
        /// reading it throws. Parsing uses the current culture without thousands separators, so
        /// "1,5" becomes 1.5 under a comma-decimal culture but 0 under a point-decimal one.
        /// </summary>
        private double toDouble(DataRow row, int index)
        {
            try
            {
                if (row[index].GetType() != typeof(System.DBNull) && Double.TryParse(row[index].ToString(), System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.CurrentCulture.NumberFormat, out double result))
                    return result;
            }
            catch (Exception)
            {
            }

            return 0.0;
        }
    }
}
