using ExcelDataReader;
using Pririra.Calculation.Contracts;
using Pririra.Contracts;
using SellaVia.Common;
using SellaVia.Data;
using SellaVia.Measurement;
using ProFi.Contracts;
using ProFi.Contracts.EnumDictionary;
using ProFi.Project;
using System;
using System.Data;
using System.Globalization;
using System.IO;

namespace Pririra.ExcelUnitTests.ETA_SWE
{
    public class ExcelDataRootGenerator
    {
        public ExcelDataRootGenerator() { }

        /// <summary>
        /// Copied unchanged into Common.DesignCode of every generated position.
        /// </summary>
        public string DesignCode
        {
            get;
            set;
        }

        /// <summary>
        /// One-based spreadsheet row number of the first data row, inclusive.
        /// </summary>
        public int FirstDataRowNumber
        {
            get;
            set;
        }

        /// <summary>
        /// One-based spreadsheet row number of the last data row, inclusive.
        /// </summary>
        public int LastDataRowNumber
        {
            get;
            set;
        }

        public int DataRowsCount
        {
            get
            {
                // Inclusive count, e.g. rows 5 to 14 give 10.
                return LastDataRowNumber - FirstDataRowNumber + 1;
            }
        }

        /// <summary>
        /// Adds nothing when the file does not exist; otherwise adds one position per row in the
        /// configured range, in row order.
        /// </summary>
        internal void SaveAsHDB(IDataElementService elementService, string xlsPath)
        {
            if (File.Exists(xlsPath))
            {
                var stream = File.Open(xlsPath, FileMode.Open, FileAccess.Read);

                // The OpenXml reader handles .xlsx workbooks only.
                var excelReader = ExcelDataReader.ExcelReaderFactory.CreateOpenXmlReader(stream);
                // AsDataSet loads the whole workbook before the reader is closed; without a header
                // configuration the first sheet row stays row 0 of the table.
                var dataSet = excelReader.AsDataSet();
                excelReader.Close();


                var dataTable = dataSet.Tables[0];
                // Converts one-based row numbers to table indices, e.g. FirstDataRowNumber 3 reads
                // Rows[2].
                var firstData = FirstDataRowNumber - 1;
                var lastData = LastDataRowNumber - 1;
                for (int i = firstData; i <= lastData; i++)
                {
                    DataRow row = dataTable.Rows[i];
                    elementService.Add(Convert(i, row, DesignCode));
                }
            }
        }

        public ProFi.Project.HDBPosition Convert(int excelRowId, System.Data.DataRow row, string designCode)
        {
            ProFi.Project.HDBPosition pos = new ProFi.Project.HDBPosition();
            // The name cell must hold text; any other cell type makes this cast throw.
            pos.Name = (string)row[(int)EColumnIndex.Name];
            pos.Common.DesignCode = designCode;
            // The case number drives the column-dimension switch further down.
            pos.Common.UnitCase = System.Convert.ToInt32(row[(int)EColumnIndex.Fall]);
            pos.Geometry.Slab.SlabType = SlabTyp.Slab;
            pos.Common.Product = EProduct.Pririra;

            //FDB II
            //FDB-Richtung ist immer x
            pos.Pririra.DirectionOfFDB = ELatticeGirderDirection.Horizontal;
            //Richtung der Lasteinflussbreite
            pos.Pririra.DirectionOfLoad = (row[(int)EColumnIndex.Lasteinleitung] as string == "Stiel") ? EDirectionOfLoad.Tension : EDirectionOfLoad.Compression;
            pos.Pririra.DistanceBesideColumn.set_Value(Linear.mm, 39);
            pos.Pririra.DistanceToFaceOfColumn.set_Value(Linear.mm, 0);
            //Maximale Gitterträgerlänge
            pos.Pririra.MaxLatticeGirderLength.set_Value(Linear.mm, 800);
            //Plattenfuge parallel zum Gitterträger
            pos.Pririra.JointParallelToFDB = false;
            //Plattenfuge senkrecht zum Gitterträgern
            pos.Pririra.JointPerpendicularToFDB = false;
            //Gitterträger abknicken
            pos.Pririra.UpperLoopOfDiagonals.set_Value(Linear.mm, 50);
            //Gitterträgerhöhe vergößern
            pos.Pririra.VerificationOfShear = false;


            ////Verlegung parallel (J)
            pos.Pririra.ParallelAligned = (row[(int)EColumnIndex.ausgerichtet] as string == "ja");
            //Anordnungsstrategie
            switch (row[(int)EColumnIndex.Anordnung] as string)
            {
                case "parallel2":
                    pos.Pririra.ArrangementStrategy = EArrangementStrategy.Simple075d;
                    break;
                case "orthogonal":
                    pos.Pririra.ArrangementStrategy = EArrangementStrategy.Crosswise;
                    break;
                default:
                    pos.Pririra.ArrangementStrategy = EArrangementStrategy.Standard;
                    break;
            }

            if (row[(int)EColumnIndex.Art] as string == "Einzelfundament")
            {
                pos.Geometry.Slab.SlabType = SlabTyp.FootingCompact;
                pos.Geometry.Slab.set_SingleFoundationLX(Linear.mm, toDouble(row, EColumnIndex.l_x));
                pos.Geometry.Slab.set_SingleFoundationLY(Linear.mm, toDouble(row, EColumnIndex.l_y));
                // Spreads V_Ed in MN (×1000 to kN) over the footing area in m², e.g. 2 MN on 2000
                // mm × 2000 mm gives 2000 / 4 = 500 kN/m².
                pos.Loads.StaticLoad.set_Sigma0(Distributedload.kN_m2, toDouble(row, EColumnIndex.V_Ed) * 1000 / (pos.Geometry.Slab.get_SingleFoundationLX(Linear.m) * pos.Geometry.Slab.get_SingleFoundationLY(Linear.m)));
                pos.Arrangement.Art = HDBArt.Foundation;
            }
            else if (row[(int)EColumnIndex.Art] as string == "Bodenplatte")
            {
                pos.Geometry.Slab.SlabType = SlabTyp.Bottom;
                pos.Loads.StaticLoad.set_Sigma0(Distributedload.kN_m2, toDouble(row, EColumnIndex.sig_0));
                pos.Arrangement.Art = HDBArt.Foundation;
            }
            else if (row[(int)EColumnIndex.Art] as string == "Elementdecke")
            {
                pos.Geometry.Slab.SlabType = SlabTyp.Composite;

                //Nachweis der Schubkraftübertragung
                pos.Pririra.VerificationOfShear = true;
                
                //Schub-Überstände
                //Rauigkeit der Plattenoberseite
                pos.Pririra.SurfaceRoughness = row[(int)EColumnIndex.FugeArt].ToString() == "glatt" ? ESurfaceRoughness.smooth : ESurfaceRoughness.rough;

                //Nachweis des Verbundes
                pos.Pririra.BondProof.DeductibleLoad.set_Value(Distributedload.kN_m2, toDouble(row, EColumnIndex.g_d_Plus_q_d));
                //Montagegitterträgereigenschaften
                pos.Pririra.BondProof.AssemblingLatticeGirderProperties.Type = (ProFi.Contracts.ELatticeGirderType)Enum.Parse(typeof(ProFi.Contracts.ELatticeGirderType), row[(int)EColumnIndex.Type_MT].ToString());
                // Girder heights are read in cm, diagonals and spacing in mm.
                pos.Pririra.BondProof.AssemblingLatticeGirderProperties.Height.set_Value(Linear.cm, toDouble(row, EColumnIndex.h_MT));
                pos.Pririra.BondProof.AssemblingLatticeGirderProperties.Diagonal.set_Value(Linear.mm, toDouble(row, EColumnIndex.MT_d_s));
                pos.Pririra.BondProof.AssemblingGirderDistance.set_Value(Linear.mm, toDouble(row, EColumnIndex.MT_r));
                //Sondergitterträgereigenschaften
                pos.Pririra.BondProof.AdditionalLatticeGirderProperties.Type = (ProFi.Contracts.ELatticeGirderType)Enum.Parse(typeof(ProFi.Contracts.ELatticeGirderType), row[(int)EColumnIndex.Type_ZT].ToString());
                pos.Pririra.BondProof.AdditionalLatticeGirderProperties.Height.set_Value(Linear.cm, toDouble(row, EColumnIndex.h_ZT));
                pos.Pririra.BondProof.AdditionalLatticeGirderProperties.Diagonal.set_Value(Linear.mm, toDouble(row, EColumnIndex.ZT_d_s));
            }

            //Platte
            //Beton
            pos.Geometry.Slab.Concrete = System.Convert.ToString(row[(int)EColumnIndex.Beton]).Replace(" ", "");

            //Bestimmung ob Aufstossen notwendig ist (nicht in ETA)
            //Stützenabmessungen werden automatisch bestimmt (nicht in ETA)
            //Spannglieder werden automatisch bestimmt (nicht in ETA)

            pos.Geometry.Slab.ReinforcementInputOptionIndex = ProFi.Project.EInputOptionsReinforcement.Ratio;
            // Rho is set only when the provider is a rhoSimple, and both directions get the same
            // value.
            if (pos.Geometry.Slab.RhoProvider is ProFi.Project.rhoSimple)
            {
                // Rho is rho_l in percent, capped by round(0.5·f_cd/434.782608695652·100, 2) and
                // by 2.0; e.g. rho_l 0.03 and f_cd 20 give min(3.0, 2.3, 2.0) = 2.0.
                double fck = toDouble(row, EColumnIndex.f_cd);
                ((ProFi.Project.rhoSimple)pos.Geometry.Slab.RhoProvider).Rho = Math.Min(toDouble(row, EColumnIndex.rho_l) * 100, Math.Min(Math.Round(0.5 * fck / 434.782608695652 * 100.0, 2), 2.0));
                ((ProFi.Project.rhoSimple)pos.Geometry.Slab.RhoProvider).RhoY = Math.Min(toDouble(row, EColumnIndex.rho_l) * 100, Math.Min(Math.Round(0.5 * fck / 434.782608695652 * 100.0, 2), 2.0));
            }

            pos.Geometry.Slab.h.set_Value(Linear.mm, toDouble(row, EColumnIndex.h));
            pos.Geometry.Slab.dm.set_Value(Linear.mm, toDouble(row, EColumnIndex.d_m));
            pos.Geometry.Column.PenetrationDepth.set_Value(Linear.mm, toDouble(row, EColumnIndex.h_a));

            // Cases 5 to 7 give a square column of side a, case 8 a square of side b, and case 9
            // swaps a and b; cases 8 and 9 also switch on automatic influence.
            switch (pos.Common.UnitCase)
            {
                case 5:
                case 6:
                case 7:
                    pos.Geometry.Column.a.set_Value(Linear.mm, toDouble(row, EColumnIndex.a));
                    pos.Geometry.Column.b.set_Value(Linear.mm, toDouble(row, EColumnIndex.a));
                    break;
                case 8:
                    pos.Geometry.Column.a.set_Value(Linear.mm, toDouble(row, EColumnIndex.b));
                    pos.Geometry.Column.b.set_Value(Linear.mm, toDouble(row, EColumnIndex.b));
                    pos.Geometry.Column.IsAutoInfluence = true;
                    break;
                case 9:
                    pos.Geometry.Column.a.set_Value(Linear.mm, toDouble(row, EColumnIndex.b));
                    pos.Geometry.Column.b.set_Value(Linear.mm, toDouble(row, EColumnIndex.a));
                    pos.Geometry.Column.IsAutoInfluence = true;
                    break;
                default:
                    pos.Geometry.Column.a.set_Value(Linear.mm, toDouble(row, EColumnIndex.a));
                    pos.Geometry.Column.b.set_Value(Linear.mm, toDouble(row, EColumnIndex.b));
                    break;
            }


            pos.Geometry.Column.c.set_Value(Linear.mm, toDouble(row, EColumnIndex.a_r));
			pos.Geometry.Column.e.set_Value(Linear.mm, toDouble(row, EColumnIndex.b_r));
            pos.Geometry.Slab.Co.set_Value(Linear.mm, toDouble(row, EColumnIndex.c_nom_o));
            pos.Geometry.Slab.Cu.set_Value(Linear.mm, toDouble(row, EColumnIndex.c_nom_u));

            //Einwirkungen (bzw. Last für den Gesamten Nachweis)
            pos.Loads.StaticLoad.VEd.set_Value(Pointload.MN, toDouble(row, EColumnIndex.V_Ed));
            // Runs for every slab type after the Art-specific Sigma0 settings above, and writes
            // the sig_0 cell.
            pos.Loads.StaticLoad.set_Sigma0(Distributedload.kN_m2, toDouble(row, EColumnIndex.sig_0));
            pos.Loads.StaticLoad.set_Mx(PointMoment.MNm, toDouble(row, EColumnIndex.M_Ed_x));
            pos.Loads.StaticLoad.set_M_Y(PointMoment.MNm, toDouble(row, EColumnIndex.M_Ed_y));
            // Converts the factor to a percentage increase, e.g. beta 1.15 gives 15.
            pos.Loads.StaticLoad.LoadIncreasePercent = (toDouble(row, EColumnIndex.beta) - 1) * 100;


            //Opening
            pos.Geometry.OpeningsList.Clear();
            double dx = toDouble(row, EColumnIndex.d_x);
            double dy = toDouble(row, EColumnIndex.d_y);
            // An opening is created only when dx + dy exceeds 1 cm; two empty cells give 0 and no
            // opening.
            if (dx + dy > 1)
            {

                ProFi.Project.Opening opening = new ProFi.Project.Opening();
                // All four opening values are in cm; x_s goes through the indexer, the others
                // through their setters.
                opening[Linear.cm] = toDouble(row, EColumnIndex.x_s);
                opening.set_ys(Linear.cm, toDouble(row, EColumnIndex.y_s));
                opening.set_dx(Linear.cm, dx);
                opening.set_dy(Linear.cm, dy);
                pos.Geometry.OpeningsList.Add(opening);
            }



            //Verkehrslasten Dynamik
            pos.Loads.DynamicLoad.dynLoadIncreasePercent = (toDouble(row, EColumnIndex.beta) - 1) * 100;


            //Bodenreaktion
            pos.Loads.StaticLoad.IsSigma0Auto = true;
            pos.Loads.StaticLoad.PunchingShearforceEarthquake.set_Value(Pointload.MN, toDouble(row, EColumnIndex.V_Ed_Erdbeben));
            pos.Loads.StaticLoad[Distributedload.kN_m2] = toDouble(row, EColumnIndex.sig_0_Erdbeben);

            //Verformungrechnung
            IPerimeterOption option = (IPerimeterOption)pos.Loads.StaticLoad.CalcOptions.GetCalcOption<IPerimeterOption>();
            // InnerOptions is 0 unless the beta_Faktor text contains "PSV" (case-sensitive), in
            // which case it becomes 1.
            option.InnerOptions = 0;
            if (row[(int)EColumnIndex.beta_Faktor].ToString().Contains("PSV"))
                option.InnerOptions = 1;

            if (pos.Geometry.Slab.SlabType == SlabTyp.FootingCompact)
            {
                // For compact footings soil pressure is automatic only when sig_0 is empty or
                // below 0.001.
                pos.Loads.StaticLoad.IsSigma0Auto = toDouble(row, EColumnIndex.sig_0) < 0.001;
            }

            ((ETAOption)pos.Options.Current).IsSoilPressureIterative = row[(int)EColumnIndex.Iteration].ToString().Contains("iterativ");


            // Earthquake loading is on when the cell text contains "ja".
            pos.Loads.StaticLoad.IsLoadDin4149 = row[(int)EColumnIndex.Erdbeben].ToString().Contains("ja");

            //Erdbeben
            pos.Loads.StaticLoad.PunchingShearforceEarthquake.set_Value(Pointload.MN, toDouble(row, EColumnIndex.V_Ed_Erdbeben));
            pos.Loads.StaticLoad[Distributedload.kN_m2] = toDouble(row, EColumnIndex.sig_0_Erdbeben);

            // The method value is truncated: 0 or empty turns fatigue off, 1 gives the
            // one-direction case, and any other positive value such as 2 gives the two-direction
            // case.
            if ((int)toDouble(row, EColumnIndex.Method) > 0)
            {
                pos.Pririra.IsFatigueDesign = true;
                pos.Pririra.FatigueDesign.DesignCase = (int)toDouble(row, EColumnIndex.Method) == 1 ? EFatigueLoadingCase.Case1_1Directions : EFatigueLoadingCase.Case2_2Directions;
                pos.Pririra.FatigueDesign.NumberOfLoadCycles = (int)toDouble(row, EColumnIndex.Lastwechselzahl);
                pos.Pririra.FatigueDesign.Min.set_Value(Pointload.MN, toDouble(row, EColumnIndex.min_Ved));
                pos.Pririra.FatigueDesign.Max.set_Value(Pointload.MN, toDouble(row, EColumnIndex.max_Ved));
            }
            else
                pos.Pririra.IsFatigueDesign = false;

            return pos;
        }

        private double toDouble(DataRow row, EColumnIndex index)
        {
            return toDouble(row, (int)index);
        }

        /// <summary>
        /// DBNull cells, text that fails to parse and any exception while reading all give 0.
        /// Parsing uses the current culture without thousands separators, so "1,5" gives 1.5 under
        /// a German culture but 0 under en-US.
        /// </summary>
        private double toDouble(DataRow row, int index)
        {
            try
            {
                double value = 0;
                if(row[index].GetType() != typeof(System.DBNull) && Double.TryParse(row[index].ToString(), NumberStyles.Float, CultureInfo.CurrentCulture.NumberFormat, out value))
                {
                    return value;
                }
            }
            catch (Exception)
            { }            

            return 0;
        }



    }
}
