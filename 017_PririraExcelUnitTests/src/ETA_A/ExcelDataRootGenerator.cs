#region Using Directives

using System;
using System.Data;
using System.Globalization;
using System.IO;
using System.Windows.Forms;

using Pririra.ExcelUnitTests;

using ProFi.Project;
using ProFi.Contracts;

using SellaVia.Common;
using SellaVia.Data;
using SellaVia.Math;
using SellaVia.Measurement;

using ExcelDataReader;

#endregion

namespace Pririra.ExcelUnitTests.ETA_A
{
    public class ExcelDataRootGenerator
    {
        public ExcelDataRootGenerator() { }

        /// <summary>
        /// Copied unchanged into Common.DesignCode of each converted position.
        /// </summary>
        public string DesignCode { get; set; }

        /// <summary>
        /// One-based spreadsheet row number; the range up to LastDataRowNumber is inclusive at both
        /// ends.
        /// </summary>
        public int FirstDataRowNumber { get; set; }

        public int LastDataRowNumber { get; set; }

        /// <summary>
        /// Counts rows inclusively, e.g. rows 5 to 14 give 10.
        /// </summary>
        public int DataRowsCount
        {
            get
            {
                return LastDataRowNumber - FirstDataRowNumber + 1;
            }
        }

        internal void SaveAsHDB(IDataElementService elementService, string xlsPath)
        {

            // A missing file is skipped silently, leaving the element service unchanged.
            if (System.IO.File.Exists(xlsPath))
            {
                var stream = System.IO.File.Open(xlsPath, FileMode.Open, FileAccess.Read);
                IExcelDataReader reader = ExcelReaderFactory.CreateOpenXmlReader(stream);
                DataSet result = reader.AsDataSet();

                // The data is already copied into the DataSet, so the reader can be closed before
                // the rows are converted.
                reader.Close();

                DataTable table = result.Tables[0];
                // Maps spreadsheet row n to table index n - 1, e.g. FirstDataRowNumber 3 reads
                // Rows[2]; a LastDataRowNumber past the end of the sheet makes Rows throw.
                for (int rowIndex = FirstDataRowNumber - 1; rowIndex <= LastDataRowNumber - 1; rowIndex++)
                {
                    DataRow dataRow = table.Rows[rowIndex];
                    elementService.Add((StructureElement)Convert(rowIndex, dataRow, this.DesignCode));
                }

            }
        }


        /// <summary>
        /// Every setting not read from a cell gets a fixed value here, so the result depends only
        /// on the row and designCode.
        /// </summary>
        public HDBPosition Convert(int excelRowId, DataRow row, string designCode)
        {
            var position = new HDBPosition();

            // The Name cell must hold text, because the direct cast to string throws for a numeric
            // or empty (DBNull) cell; Fall must convert to Int32.
            position.Name = (string)row[(int)EColumnIndex.Name]; position.Common.DesignCode = designCode; position.Common.UnitCase = System.Convert.ToInt32(row[(int)EColumnIndex.Fall]);
            position.Geometry.Slab.SlabType = ProFi.Contracts.EnumDictionary.SlabTyp.Slab; position.Common.Product = EProduct.Pririra;
            // Column 10 is addressed by number rather than EColumnIndex. Only the exact text
            // "Stiel" gives Tension; anything else, a blank cell included, gives Compression.
            position.Pririra.DirectionOfFDB = ELatticeGirderDirection.Horizontal; position.Pririra.DirectionOfLoad = row[10] as string == "Stiel" ? EDirectionOfLoad.Tension : EDirectionOfLoad.Compression;
            position.Pririra.DistanceBesideColumn.set_Value(Linear.mm, 39);
            position.Pririra.DistanceToFaceOfColumn.set_Value(Linear.mm, 0);
            position.Pririra.MaxLatticeGirderLength.set_Value(Linear.mm, 800);
            position.Pririra.JointParallelToFDB = false;
            position.Pririra.JointPerpendicularToFDB = false;
            position.Pririra.UpperLoopOfDiagonals.set_Value(Linear.mm, 50);
            position.Pririra.VerificationOfShear = false;
            // A non-text cell becomes null through "as string" and so compares unequal to "ja".
            position.Pririra.ParallelAligned = row[(int)EColumnIndex.ausgerichtet] as string == "ja";
            // Unknown or blank texts fall to Standard.
            switch (row[(int)EColumnIndex.Anordnung] as string)
            {
                case "parallel2": position.Pririra.ArrangementStrategy = EArrangementStrategy.Simple075d; break;
                case "orthogonal": position.Pririra.ArrangementStrategy = EArrangementStrategy.Crosswise; break;
                default: position.Pririra.ArrangementStrategy = EArrangementStrategy.Standard; break;
            }

            // SlabType
            if (row[(int)EColumnIndex.Art] as string == "Einzelfundament")
            {
                position.Geometry.Slab.SlabType = ProFi.Contracts.EnumDictionary.SlabTyp.FootingCompact;
                position.Geometry.Slab.set_SingleFoundationLX(Linear.mm, this.toDouble(row, EColumnIndex.l_x));
                position.Geometry.Slab.set_SingleFoundationLY(Linear.mm, this.toDouble(row, EColumnIndex.l_y));
                // Sigma0 is V_Ed in MN times 1000 divided by the footing area in m², e.g. 1.2 MN
                // on 2000 × 1500 mm gives 1200 / 3 = 400 kN/m².
                position.Loads.StaticLoad.set_Sigma0(Distributedload.kN_m2, this.toDouble(row, EColumnIndex.V_Ed) * 1000 / (position.Geometry.Slab.get_SingleFoundationLX(Linear.m) * position.Geometry.Slab.get_SingleFoundationLY(Linear.m)));

                position.Arrangement.Art = ProFi.Contracts.EnumDictionary.HDBArt.Foundation;
            }
            else if (row[(int)EColumnIndex.Art] as string == "Bodenplatte")
            {
                position.Geometry.Slab.SlabType = ProFi.Contracts.EnumDictionary.SlabTyp.Bottom;
                position.Loads.StaticLoad.set_Sigma0(Distributedload.kN_m2, this.toDouble(row, EColumnIndex.sig_0));

                position.Arrangement.Art = ProFi.Contracts.EnumDictionary.HDBArt.Foundation;
            }
            else if (row[(int)EColumnIndex.Art] as string == "Elementdecke")
            {
                position.Geometry.Slab.SlabType = ProFi.Contracts.EnumDictionary.SlabTyp.Composite;
                // Shear verification is switched on only for this slab type; the others keep the
                // false set above.
                position.Pririra.VerificationOfShear = true;
                // Any text other than "glatt", a blank cell included, gives rough.
                position.Pririra.SurfaceRoughness = row[(int)EColumnIndex.FugeArt].ToString() == "glatt" ? Pririra.Contracts.ESurfaceRoughness.smooth : Pririra.Contracts.ESurfaceRoughness.rough;

                position.Pririra.BondProof.DeductibleLoad.set_Value(Distributedload.kN_m2, this.toDouble(row, EColumnIndex.g_d_Plus_q_d));

                // The cell text must match an ELatticeGirderType member name exactly, case
                // included; otherwise Enum.Parse throws and the row is not converted.
                position.Pririra.BondProof.AssemblingLatticeGirderProperties.Type = (ELatticeGirderType)Enum.Parse(typeof(ELatticeGirderType), row[(int)EColumnIndex.Type_MT].ToString());
                // The girder height is read in cm, while the diagonal and the spacing are read in
                // mm.
                position.Pririra.BondProof.AssemblingLatticeGirderProperties.Height.set_Value(Linear.cm, this.toDouble(row, EColumnIndex.h_MT));
                position.Pririra.BondProof.AssemblingLatticeGirderProperties.Diagonal.set_Value(Linear.mm, this.toDouble(row, EColumnIndex.MT_d_s));
                position.Pririra.BondProof.AssemblingGirderDistance.set_Value(Linear.mm, this.toDouble(row, EColumnIndex.MT_r));

                position.Pririra.BondProof.AdditionalLatticeGirderProperties.Type = (ELatticeGirderType)Enum.Parse(typeof(ELatticeGirderType), row[(int)EColumnIndex.Type_ZT].ToString());
                position.Pririra.BondProof.AdditionalLatticeGirderProperties.Height.set_Value(Linear.cm, this.toDouble(row, EColumnIndex.h_ZT));
                position.Pririra.BondProof.AdditionalLatticeGirderProperties.Diagonal.set_Value(Linear.mm, this.toDouble(row, EColumnIndex.ZT_d_s));
            }

            // Values
            position.Geometry.Slab.Concrete = System.Convert.ToString(row[(int)EColumnIndex.Beton]).Replace(" ", "");
            position.Geometry.Slab.ReinforcementInputOptionIndex = EInputOptionsReinforcement.Ratio;

            // Rho is set only when the provider is a rhoSimple; with any other provider the ratio
            // cells are not used.
            if ((position.Geometry.Slab.RhoProvider as rhoSimple) != null)
            {
                // The ratio is the smaller of rho_l in percent and a cap derived from f_cd that
                // never exceeds 2.00. For f_cd 17, 0.5 · 17 / 500 · 1.15 · 1000 = 19.55, and / 10
                // gives 1.955. With rho_l 0.012, the percent value is 1.2, so Rho = 1.2. RhoY gets
                // the same value.
                var fcd = this.toDouble(row, EColumnIndex.f_cd);
                (position.Geometry.Slab.RhoProvider as rhoSimple).Rho = Math.Min(this.toDouble(row, EColumnIndex.rho_l) * 100, Math.Min(Math.Round(0.5 * fcd / 500 * 1.15 * 1000, 2) / 10, 2.00));
                (position.Geometry.Slab.RhoProvider as rhoSimple).RhoY = Math.Min(this.toDouble(row, EColumnIndex.rho_l) * 100, Math.Min(Math.Round(0.5 * fcd / 500 * 1.15 * 1000, 2) / 10, 2.00));
            }
            position.Geometry.Slab.h.set_Value(Linear.mm, this.toDouble(row, EColumnIndex.h));
            position.Geometry.Slab.dm.set_Value(Linear.mm, this.toDouble(row, EColumnIndex.d_m));
            position.Geometry.Column.PenetrationDepth.set_Value(Linear.mm, this.toDouble(row, EColumnIndex.h_a));

            // Cases 5 to 7 take a square from column a, case 8 a square from column b, and case 9
            // swaps a and b. Any other case uses a and b as given. Cases 8 and 9 also turn on
            // IsAutoInfluence.
            switch (position.Common.UnitCase)
            {
                case 5:// Innen
                case 6:
                case 7:
                    position.Geometry.Column.a.set_Value(Linear.mm, this.toDouble(row, EColumnIndex.a));
                    position.Geometry.Column.b.set_Value(Linear.mm, this.toDouble(row, EColumnIndex.a));
                    break;
                case 8: // Rand
                    position.Geometry.Column.a.set_Value(Linear.mm, this.toDouble(row, EColumnIndex.b));
                    position.Geometry.Column.b.set_Value(Linear.mm, this.toDouble(row, EColumnIndex.b));
                    position.Geometry.Column.IsAutoInfluence = true;
                    break;
                case 9: // Ecke
                    position.Geometry.Column.a.set_Value(Linear.mm, this.toDouble(row, EColumnIndex.b));
                    position.Geometry.Column.b.set_Value(Linear.mm, this.toDouble(row, EColumnIndex.a));
                    position.Geometry.Column.IsAutoInfluence = true;
                    break;
                default:
                    position.Geometry.Column.a.set_Value(Linear.mm, this.toDouble(row, EColumnIndex.a));
                    position.Geometry.Column.b.set_Value(Linear.mm, this.toDouble(row, EColumnIndex.b));
                    break;
            }

            position.Geometry.Column.c.set_Value(Linear.mm, this.toDouble(row, EColumnIndex.a_r));
            position.Geometry.Column.e.set_Value(Linear.mm, this.toDouble(row, EColumnIndex.b_r));
            position.Geometry.Slab.Co.set_Value(Linear.mm, this.toDouble(row, EColumnIndex.c_nom_o));
            position.Geometry.Slab.Cu.set_Value(Linear.mm, this.toDouble(row, EColumnIndex.c_nom_u));

            position.Loads.StaticLoad.VEd.set_Value(Pointload.MN, this.toDouble(row, EColumnIndex.V_Ed));
            // Runs for every slab type after the branches above, so Sigma0 ends with the value of
            // the sig_0 cell.
            position.Loads.StaticLoad.set_Sigma0(Distributedload.kN_m2, this.toDouble(row, EColumnIndex.sig_0));
            position.Loads.StaticLoad.set_Mx(PointMoment.MNm, this.toDouble(row, EColumnIndex.M_Ed_x));
            position.Loads.StaticLoad.set_M_Y(PointMoment.MNm, this.toDouble(row, EColumnIndex.M_Ed_y));
            // A beta of 1.15 gives 15 percent, while a blank beta cell reads as 0 and gives -100.
            position.Loads.StaticLoad.LoadIncreasePercent = (this.toDouble(row, EColumnIndex.beta) - 1) * 100;
            position.Loads.DynamicLoad.dynLoadIncreasePercent = (this.toDouble(row, EColumnIndex.beta) - 1) * 100;
            position.Loads.StaticLoad.IsSigma0Auto = true;

            IPerimeterOption option = position.Loads.StaticLoad.CalcOptions.GetCalcOption<IPerimeterOption>();
            // The input factor is the default; a beta_Faktor text containing "PSV" switches to
            // plastic load increase.
            option.InnerOptions = (int)EC2CalcOption.InnerPerimeterOptions.InputLoadIncreaseFactor;
            if (row[(int)EColumnIndex.beta_Faktor].ToString().Contains("PSV")) option.InnerOptions = (int)EC2CalcOption.InnerPerimeterOptions.PlasticLoadIncrease;

            if (position.Geometry.Slab.SlabType == ProFi.Contracts.EnumDictionary.SlabTyp.FootingCompact)
            {
                // For footings the auto flag stays on only when sig_0 is below 0.001, as with a
                // blank cell.
                position.Loads.StaticLoad.IsSigma0Auto = this.toDouble(row, EColumnIndex.sig_0) < 0.001;
            }

            (position.Options.Current as ProFi.Project.ETAOption).IsSoilPressureIterative = row[(int)EColumnIndex.Iteration].ToString().Contains("iterativ");
            // Contains matches case-sensitively, so "Ja" does not enable the earthquake load.
            position.Loads.StaticLoad.IsLoadDin4149 = row[(int)EColumnIndex.Erdbeben].ToString().Contains("ja");

            // Erdbeben
            position.Loads.StaticLoad.PunchingShearforceEarthquake.set_Value(Pointload.MN, this.toDouble(row, EColumnIndex.V_Ed_Erdbeben));
            position.Loads.StaticLoad[Distributedload.kN_m2] = this.toDouble(row, EColumnIndex.sig_0_Erdbeben);

            // Openings
            position.Geometry.OpeningsList.Clear();
            // At most one opening is created, and only when d_x + d_y exceeds 1 cm. Blank cells
            // (both 0) or, e.g., 0.5 and 0.4 give no opening.
            double dx = this.toDouble(row, EColumnIndex.d_x);
            double dy = this.toDouble(row, EColumnIndex.d_y);
            if ((dx + dy) > 1)
            {
                var opening = new Opening();
                // x_s is set through the opening's indexer; all opening values are in cm.
                opening[Linear.cm] = this.toDouble(row, EColumnIndex.x_s);
                opening.set_ys(Linear.cm, this.toDouble(row, EColumnIndex.y_s));
                opening.set_dx(Linear.cm, dx);
                opening.set_dy(Linear.cm, dy);
                position.Geometry.OpeningsList.Add(opening);
            }

            // Ermüdung
            if (this.toDouble(row, EColumnIndex.Method) > 0)
            {
                // Fatigue is enabled only for a positive Method value; a blank cell reads 0 and
                // leaves it off.
                position.Pririra.IsFatigueDesign = true;
                // Method 1 is the case in one direction (it counts the load cycles); any other positive value the case in two.
                position.Pririra.FatigueDesign.DesignCase = this.toDouble(row, EColumnIndex.Method) == 1 ? EFatigueLoadingCase.Case1_1Directions : EFatigueLoadingCase.Case2_2Directions;

                // The cast truncates, e.g. 2000000.7 becomes 2000000.
                position.Pririra.FatigueDesign.NumberOfLoadCycles = (int)this.toDouble(row, EColumnIndex.Lastwechselzahl);

                position.Pririra.FatigueDesign.Min.set_Value(Pointload.MN, this.toDouble(row, EColumnIndex.min_Ved));
                position.Pririra.FatigueDesign.Max.set_Value(Pointload.MN, this.toDouble(row, EColumnIndex.max_Ved));
            }
            else position.Pririra.IsFatigueDesign = false;

            return position;
        }

        private double toDouble(DataRow row, EColumnIndex index)
        {
            // Passes the enum's integer value on as the column index.
            return toDouble(row, (int)index);
        }

        /// <summary>
        /// Returns 0 for a DBNull cell, for text that does not parse, or for any exception, such as
        /// an index past the row's columns. Parsing uses the current culture: under a German
        /// culture "1,5" gives 1.5, while under an English culture NumberStyles.Float rejects the
        /// comma and the result is 0.
        /// </summary>
        private double toDouble(DataRow row, int index)
        {
            try
            {
                double val;
                if (row[index].GetType() != typeof(DBNull) && double.TryParse(row[index].ToString(), System.Globalization.NumberStyles.Float, CultureInfo.CurrentCulture.NumberFormat, out val))
                {
                    return val;
                }
            }
            catch (Exception) { }

            return 0;
        }
    }
}
