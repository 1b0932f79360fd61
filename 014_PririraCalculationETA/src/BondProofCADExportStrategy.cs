/*
 * Generates additional shear lattice girders around a column for CAD export, along with a text
 * summary of them. CreateCADExportGirders is the only public entry point and drives everything
 * else. It derives the column sizes and joint offset, then takes girder count, spacing and lengths
 * from the smallest non-zero required distance and the required bond length. It places mirrored
 * girder pairs row by row, clipped to the edge limits from SetMinMaxValues. The list is then
 * shifted against existing girders, cut at openings, stripped of pieces under 200 mm and
 * summarised, with columnWidth_X, columnWidth_Y and offsetJoint set in that order before
 * placement.
 */
using Pririra.Calculation.Contracts;
using Pririra.Contracts;
using SellaVia.Math;
using SellaVia.Measurement;
using ProFi.Contracts;
using ProFi.Project;
using System;
using System.Collections.Generic;
using System.Linq;

namespace Pririra.Calculation.ETA
{
    /// <summary>
    /// Holds the inputs given to the constructor and produces two results, CADExportGirders and
    /// BoundProofLatticeGirderAgainstShearSummary, each time CreateCADExportGirders is called;
    /// nothing is computed until then.
    /// </summary>
    class BondProofCADExportStrategy
    {
        /// <summary>
        /// Shift of the girders along their own axis caused by a perpendicular joint;
        /// SetJointOffset sets it on each run, after the column widths are known.
        /// </summary>
        private double offsetJoint;
        /// <summary>
        /// Column size used along the girder axis, i.e. for the ver coordinate at which girders
        /// start.
        /// </summary>
        private double columnWidth_X;
        /// <summary>
        /// Column size used across the girder axis, i.e. for the band of hor rows that count as
        /// touching the column and for the row count.
        /// </summary>
        private double columnWidth_Y;

        /// <summary>
        /// Girder width in mm
        /// </summary>
        private double girderWidth = 75;

        public BondProofCADExportStrategy(IApplicationService serviceContainer, IBondProofStrategyModel model, List<IBondProofValues> bondProofValuesList, double erflBondProof)
        {
            // Only the measurement service is kept from the container; CreateSummary uses it for
            // the unit the girder spacing is shown in.
            measurementService = serviceContainer.GetService<IMeasurementService>();
            Model = model;
            BondProofValuesList = bondProofValuesList;
            erf_lBondProof = erflBondProof;
        }

        private IBondProofStrategyModel Model { get; set; }

        private List<IBondProofValues> BondProofValuesList { get; set; }

        private double erf_lBondProof { get; set; }

        public List<ISimpleLatticeGirder> CADExportGirders { get; set; }

        public string BoundProofLatticeGirderAgainstShearSummary { get; private set; }

        private IMeasurementService measurementService { get; set; }

        public void CreateCADExportGirders()
        {
            // Both outputs are reset first, so an early return cannot leave girders or text from
            // an earlier call behind; the list stays null and the text stays "not required" in
            // that case.
            CADExportGirders = null;
            BoundProofLatticeGirderAgainstShearSummary = Pririra.Calculation.ETA.Properties.Resource.NoAdditionalShearLatticeGirdersRequired;

            if (BondProofValuesList == null || BondProofValuesList.Count == 0)
            {
                return;
            }

            #region Start adjustents

            double erf_lBondProof = this.erf_lBondProof;

            //Setzt die Randbedingung für die Abstände zu vorhandenen Feldern (Pfetten)
            double bondProofDistanceFilled = Model.Arrangement?.ls_prov.get_Value(Linear.mm) < erf_lBondProof ? Model.Arrangement.ls_prov.get_Value(Linear.mm) : 0;

            // Length still to be covered by the new girders; it becomes girderLength below.
            double bondProofDistance = erf_lBondProof - bondProofDistanceFilled;

            // fixed values 
            if (Model.Column.GeoCase == EColumnGeoCase.Circular || Model.Column.GeoCase == EColumnGeoCase.EdgeTopBottom || Model.Column.GeoCase == EColumnGeoCase.CircularEdge)
            {
                // For these round or edge cases both directions use the same size a.
                columnWidth_X = Model.Column.a;
                columnWidth_Y = Model.Column.a;
            }
            else
            {
                columnWidth_Y = Model.Column.GeoCase == EColumnGeoCase.Corner ? Model.Column.a : Model.Column.b;
                columnWidth_X = Model.Column.a;

                // Problem bei Richtung senkrecht
                if (Model.LatticeGirder.Direction == ELatticeGirderDirection.Vertical && Model.Column.GeoCase != EColumnGeoCase.Corner)
                {
                    // For vertical girders the two sizes swap roles, so columnWidth_X stays the
                    // size along the girders; the Corner case keeps a for both.
                    columnWidth_Y = Model.Column.a;
                    columnWidth_X = Model.Column.b;
                }
            }


            // Wenn eine Fuge wie in Lichtkuppel Report 4.2 dann die Abrstände anpassen
            SetJointOffset();

            // Decides whether the extra 20 mm gap is dropped. The three corner cases give false.
            // EdgeFlush checks the edge flags in the order Top, Bottom, Right, Left, and the first
            // flag set decides by girder direction. Every other case, and EdgeFlush with no flag
            // set, gives true.
            Func<bool> isXLine = () =>
            {
                switch (Model.Column.GeoCase)
                {
                    case EColumnGeoCase.CornerFlush:
                    case EColumnGeoCase.CircularCorner:
                    case EColumnGeoCase.Corner:
                        return false;

                    case EColumnGeoCase.EdgeFlush:
                        // Abstand zum Rand bzw. des längeren Felds
                        if ((Model.Column.PositionOfEdge & EPositionOfEdge.Top) == EPositionOfEdge.Top)
                        {
                            return Model.LatticeGirder.Direction == ELatticeGirderDirection.Horizontal;
                        }
                        if ((Model.Column.PositionOfEdge & EPositionOfEdge.Bottom) == EPositionOfEdge.Bottom)
                        {
                            return Model.LatticeGirder.Direction == ELatticeGirderDirection.Horizontal;
                        }
                        if ((Model.Column.PositionOfEdge & EPositionOfEdge.Right) == EPositionOfEdge.Right)
                        {
                            return Model.LatticeGirder.Direction != ELatticeGirderDirection.Horizontal;
                        }
                        if ((Model.Column.PositionOfEdge & EPositionOfEdge.Left) == EPositionOfEdge.Left)
                        {
                            return Model.LatticeGirder.Direction != ELatticeGirderDirection.Horizontal;
                        }
                        break;
                }

                return true;
            };

            // Required spacings in mm with zeros dropped and duplicates removed; the smallest one
            // becomes the girder spacing.
            var valuesList = BondProofValuesList.Select(n => n.req_Distance_ZT.get_Value(Linear.mm)).Where(m => m != 0).Distinct();

            if (valuesList.Count() == 0)
            {
                return;
            }

            //Feldersetzung
            double girdersDistance = valuesList.Min();
            // Number of girder rows needed to span the width plus the required length on both
            // sides. Example: erf_lBondProof 500, columnWidth_Y 600, spacing 200 gives (1600 /
            // 200) + 1 = 9 rows.
            int coArrayFilled = (int)(((2 * erf_lBondProof + columnWidth_Y) / girdersDistance) + 1);
            var latticeGirderType = Model.BondProofPririra.AdditionalLatticeGirderProperties.Type;
            // This is also the minimum girder length: 800 mm for types D and EQ and 600 mm for
            // every other type.
            double halfLatticeGirderLength = latticeGirderType == ELatticeGirderType.D || latticeGirderType == ELatticeGirderType.EQ ? 800 : 600;

            //Länge
            double girderLength = Math.Max((int)(bondProofDistance / 200 + 1) * 200, halfLatticeGirderLength);
            // The same rounding, measured from the column centre and moved by the joint offset; it
            // is used for girders on the positive side, and the next line covers the mirrored
            // side.
            double girderLengthPlusOffset = Math.Max((int)((columnWidth_X / 2 + bondProofDistance + offsetJoint) / 200 + 1) * 200, halfLatticeGirderLength);
            double girderLengthMinusOffset = Math.Max((int)((columnWidth_X / 2 + bondProofDistance - offsetJoint) / 200 + 1) * 200, halfLatticeGirderLength);

            //Ist die Länge der Lichtkuppel durch den Abstand / Felder zwischen den Aufkantungen kleiner ist als die Differenz wird der Abstand angepasst (Verkleinert)
            if ((coArrayFilled * girdersDistance) > columnWidth_Y + (2 * erf_lBondProof))
            {
                // Spreads the rows evenly over the span instead. Example: 9 rows * 200 = 1800
                // exceeds 1600, so the spacing becomes 1600 / 9 ≈ 177.8 mm.
                girdersDistance = (columnWidth_Y + (2 * erf_lBondProof)) / coArrayFilled;
            }

            #endregion

            #region cell all boundaries
            // Width of a perpendicular joint; it is 0 when there is no such joint, so it adds
            // nothing to ver below.
            double jointWidth = Model.LatticeGirder.JointPerpendicularToFDB ? Model.LatticeGirder.JointWidth : 0;
            // 20 mm extra gap only when isXLine is false and there is no perpendicular joint wider
            // than 0.01 mm.
            double additionalDistanceBetweenLatticeGirders = (isXLine() || jointWidth > 0.01) ? 0 : 20;

            // Limits start unbounded; SetMinMaxValues tightens only the sides whose edge flag is
            // set.
            PointD maxLimit = new PointD(double.MaxValue, double.MaxValue);
            PointD minLimit = new PointD(double.MinValue, double.MinValue);

            SetMinMaxValues(ref minLimit, ref maxLimit);

            // True when a point lies inside the limits, bounds included; girders whose start point
            // fails this are never added.
            Func<double, double, bool> LimitXY = (x, y) =>
            {
                if (x > maxLimit.X || x < minLimit.X)
                {
                    return false;
                }
                if (y > maxLimit.Y || y < minLimit.Y)
                {
                    return false;
                }

                return true;
            };
            #endregion

            //Startsetzung der CAD-Elemente
            double realMinimalLatticeGirderLength = 0;

            BondProof BondProof = Model.BondProof as BondProof;

            //Is Checking
            if (BondProof.LatticeGriderAgainstShear.IsCalculated)
            {
                // When the shear check has been calculated its ds value is handed to every girder;
                // otherwise 0 is passed.
                realMinimalLatticeGirderLength = BondProof.LatticeGriderAgainstShear.get_ds(Linear.mm);
            }

            double m_Height = Model.BondProofPririra.AdditionalLatticeGirderProperties.Height.get_Value(Linear.mm);
            // Cross position of a parallel joint, used to move rows out of it.
            double jointY = GetJointY();
            CADExportGirders = new List<ISimpleLatticeGirder>();

            // With an odd row count one row sits on 0; with an even count the rows are shifted
            // half a spacing so they sit symmetric about 0.
            double coStartHorPointFilled = (coArrayFilled % 2 == 1) ? 0 : (-girdersDistance / 2);

            for (int coFilled = 1; coFilled <= coArrayFilled; coFilled++)
            {
                // (1 - coArrayFilled) / 2 is integer division. Example with 4 rows and spacing d:
                // (1 - 4) / 2 = -1, so hor runs -1.5d, -0.5d, 0.5d, 1.5d; with 5 rows it is -2, so
                // hor runs -2d to 2d.
                double hor = ((((1 - coArrayFilled) / 2) + (coFilled - 1)) * girdersDistance) + coStartHorPointFilled;


                //Anpassung für Fuge parallel zu Notausstieg (FDB) (parallele Sparren dürfen nicht durch die Fuge gehen)
                if (Model.LatticeGirder.JointParallelToFDB && Math.Abs(jointY - hor) < (Model.LatticeGirder.JointWidth / 2 + 37.5) - 0.0001)
                {
                    // A row closer than JointWidth / 2 + 37.5 (half the 75 mm girder width) to the
                    // joint is pushed outward to exactly that distance, on the side it already
                    // lies. Example: jointY 0, JointWidth 20, hor -10 gives hor -47.5.
                    if (jointY - hor > 0)
                    {
                        hor -= (Model.LatticeGirder.JointWidth / 2 + 37.5) - (jointY - hor);
                    }
                    else
                    {
                        hor += (Model.LatticeGirder.JointWidth / 2 + 37.5) + (jointY - hor);
                    }
                }

                double ver = 0;
                // Rows beyond the required length start right at the joint, half its width plus
                // the extra gap from the centre.
                if (Math.Abs(hor) > erf_lBondProof)
                {
                    ver = (0.5 * jointWidth) + additionalDistanceBetweenLatticeGirders;
                }
                else if (Math.Abs(hor).Pow(2) > erf_lBondProof.Pow(2))
                {
                    // Abstand zur Fuge (auch bei Fuge die nicht durch den Erfl berührt wird)
                    ver = 400 + (2 * additionalDistanceBetweenLatticeGirders);
                }
                else if (erf_lBondProof > 0.001)
                {

                    //Fuge wird von der lereforderlichen Länge geschnitten und Sparren starten von der Fugenkannte bzw. von der Mitte des Erfl und enden mit dem ERFl
                    ver = (Math.Sqrt(Math.Pow(erf_lBondProof, 2) - Math.Pow(hor, 2)) + 400);
                }

                // Sparren verkürzen, wenn Sparren innerhalb der Lichtkuppel mit Sockel tangieren
                if (hor >= -(columnWidth_Y + girderWidth) / 2 && hor <= (columnWidth_Y + girderWidth) / 2)
                {
                    // Rows within the column band plus one girder width start no closer than the
                    // column face, and get one girder on each side, shortened so they do not pass
                    // the limit.
                    ver = Math.Max(ver, columnWidth_X / 2);
                    if (Model.LatticeGirder.Direction == ELatticeGirderDirection.Horizontal)
                    {
                        if (LimitXY(ver, hor))
                        {
                            CADExportGirders.Add(new SimpleLatticeGirder(new Vector2D(ver, hor), new Vector2D(1, 0), Math.Min(girderLength, maxLimit.X - ver), latticeGirderType, m_Height, realMinimalLatticeGirderLength));
                        }

                        // spiegeln
                        if (LimitXY(-ver, hor))
                        {
                            CADExportGirders.Add(new SimpleLatticeGirder(new Vector2D(-ver, hor), new Vector2D(-1, 0), Math.Min(girderLength, -ver - minLimit.X), latticeGirderType, m_Height, realMinimalLatticeGirderLength));
                        }
                    }
                    else
                    {
                        if (LimitXY(hor, ver))
                        {
                            CADExportGirders.Add(new SimpleLatticeGirder(new Vector2D(hor, ver), new Vector2D(0, 1), Math.Min(girderLength, maxLimit.Y - ver), latticeGirderType, m_Height, realMinimalLatticeGirderLength));
                        }

                        // spiegeln
                        if (LimitXY(hor, -ver))
                        {
                            CADExportGirders.Add(new SimpleLatticeGirder(new Vector2D(hor, -ver), new Vector2D(0, -1), Math.Min(girderLength, -ver - minLimit.Y), latticeGirderType, m_Height, realMinimalLatticeGirderLength));
                        }
                    }
                }
                else if (Model.LatticeGirder.Direction == ELatticeGirderDirection.Horizontal)
                {
                    // offset by joint width
                    ver += offsetJoint;
                    // Outside the column band both girders are shifted by offsetJoint: this one
                    // starts at ver + offset, and the mirrored one, after the next subtraction, at
                    // -(ver - offset).
                    SimpleLatticeGirder lGirderVar1 = new SimpleLatticeGirder(new Vector2D(ver, hor), new Vector2D(1, 0), Math.Min(girderLengthPlusOffset, maxLimit.X - ver), latticeGirderType, m_Height, realMinimalLatticeGirderLength);

                    if (!LimitXY(ver, hor))
                    {
                        lGirderVar1 = null;
                    }

                    ver -= 2 * offsetJoint;
                    SimpleLatticeGirder lGirderVar2 = new SimpleLatticeGirder(new Vector2D(-ver, hor), new Vector2D(-1, 0), Math.Min(girderLengthMinusOffset, -ver - minLimit.X), latticeGirderType, m_Height, realMinimalLatticeGirderLength);
                    if (!LimitXY(-ver, hor))
                    {
                        lGirderVar2 = null;
                    }

                    SimpleLatticeGirder resultLGirder = null;
                    // When both start points coincide (ver was 0) the two halves are replaced by
                    // one girder running from the mirrored girder's end to this one's end, rounded
                    // down to a multiple of 200. Example: ends at -600 and 600 give one girder
                    // from -600 with length 1200.
                    if (lGirderVar1 != null && lGirderVar2 != null && (lGirderVar1.BasePoint - lGirderVar2.BasePoint).Length < 0.001)
                    {
                        resultLGirder = new SimpleLatticeGirder(lGirderVar2.EndPoint, new Vector2D(1, 0), ((lGirderVar1.EndPoint - lGirderVar2.EndPoint).Length / 200).RoundDown() * 200, latticeGirderType, m_Height, realMinimalLatticeGirderLength);
                        CADExportGirders.Add(resultLGirder);
                    }
                    else
                    {
                        if (lGirderVar1 != null)
                        {
                            CADExportGirders.Add(lGirderVar1);
                        }

                        if (lGirderVar2 != null)
                        {
                            CADExportGirders.Add(lGirderVar2);
                        }
                    }
                }
                else
                {
                    // offset by joint width
                    ver -= offsetJoint;
                    // Vertical version of the branch above: the offset is subtracted here and
                    // added back for the mirrored girder, which runs in -Y.
                    SimpleLatticeGirder lGirderVar1 = new SimpleLatticeGirder(new Vector2D(hor, ver), new Vector2D(0, 1), Math.Min(girderLengthPlusOffset, maxLimit.Y - ver), latticeGirderType, m_Height, realMinimalLatticeGirderLength);

                    if (!LimitXY(hor, ver))
                    {
                        lGirderVar1 = null;
                    }

                    ver += 2 * offsetJoint;
                    SimpleLatticeGirder lGirderVar2 = new SimpleLatticeGirder(new Vector2D(hor, -ver), new Vector2D(0, -1), Math.Min(girderLengthMinusOffset, -ver - minLimit.Y), latticeGirderType, m_Height, realMinimalLatticeGirderLength);
                    if (!LimitXY(hor, -ver))
                    {
                        lGirderVar2 = null;
                    }

                    SimpleLatticeGirder resultLGirder = null;
                    if (lGirderVar1 != null && lGirderVar2 != null && (lGirderVar1.BasePoint - lGirderVar2.BasePoint).Length < 0.001)
                    {
                        // The merged girder starts at the end of the +Y girder and runs down in -Y
                        // across both halves.
                        resultLGirder = new SimpleLatticeGirder(lGirderVar1.EndPoint, new Vector2D(0, -1), ((lGirderVar1.EndPoint - lGirderVar2.EndPoint).Length / 200).RoundDown() * 200, latticeGirderType, m_Height, realMinimalLatticeGirderLength);
                        CADExportGirders.Add(resultLGirder);
                    }
                    else
                    {
                        if (lGirderVar1 != null)
                        {
                            CADExportGirders.Add(lGirderVar1);
                        }

                        if (lGirderVar2 != null)
                        {
                            CADExportGirders.Add(lGirderVar2);
                        }
                    }
                }
            }

            // Order matters: girders are first moved against existing ones, then cut at openings,
            // then pieces shorter than 200 mm (0.001 tolerance) are dropped, and only the
            // remaining girders are summarised.
            CollisionCheck();
            CutGirdersAtOpenings(halfLatticeGirderLength);
            CADExportGirders = CADExportGirders.Where(n => n.Length > 199.999).ToList();
            CreateSummary(girdersDistance);
        }

        /// <summary>
        /// Sets the clipping limits for the sides where the column sits at an edge; sides without a
        /// flag keep the unbounded values they were given.
        /// </summary>
        private void SetMinMaxValues(ref PointD min, ref PointD max)
        {
            //40mm toleranz der Sparren-limits im cad-export ist unterstellt, damit die Sparren ganz richtig detektiert werden am der Stelle, an der sie schneiden sollen
            double factorLimitToleranzPerSparren = 40;

            switch (Model.Column.GeoCase)
            {
                case EColumnGeoCase.EdgeTopBottom:
                case EColumnGeoCase.EdgeLeftRight:
                case EColumnGeoCase.Corner:

                    if ((Model.Column.PositionOfEdge & EPositionOfEdge.Right) == EPositionOfEdge.Right)
                    {
                        // Limit lies c beyond the column half size and 40 mm inside it. Example: a
                        // 400, c 300 gives max.X = 200 + 300 - 40 = 460.
                        max.X = Model.Column.a / 2 + Model.Column.c - factorLimitToleranzPerSparren;
                    }

                    if ((Model.Column.PositionOfEdge & EPositionOfEdge.Left) == EPositionOfEdge.Left)
                    {
                        min.X = -Model.Column.a / 2 - Model.Column.c + factorLimitToleranzPerSparren;
                    }

                    if ((Model.Column.PositionOfEdge & EPositionOfEdge.Top) == EPositionOfEdge.Top)
                    {
                        max.Y = Model.Column.b / 2 + Model.Column.e - factorLimitToleranzPerSparren;
                    }

                    if ((Model.Column.PositionOfEdge & EPositionOfEdge.Bottom) == EPositionOfEdge.Bottom)
                    {
                        min.Y = -Model.Column.b / 2 - Model.Column.e + factorLimitToleranzPerSparren;
                    }

                    break;

                // Round cases use a for both axes, where the edge cases above use b for Y.
                case EColumnGeoCase.CircularCorner:
                case EColumnGeoCase.CircularEdge:

                    if ((Model.Column.PositionOfEdge & EPositionOfEdge.Right) == EPositionOfEdge.Right)
                    {
                        max.X = Model.Column.a / 2 + Model.Column.c - factorLimitToleranzPerSparren;
                    }

                    if ((Model.Column.PositionOfEdge & EPositionOfEdge.Left) == EPositionOfEdge.Left)
                    {
                        min.X = -Model.Column.a / 2 - Model.Column.c + factorLimitToleranzPerSparren;
                    }

                    if ((Model.Column.PositionOfEdge & EPositionOfEdge.Top) == EPositionOfEdge.Top)
                    {
                        max.Y = Model.Column.a / 2 + Model.Column.e - factorLimitToleranzPerSparren;
                    }

                    if ((Model.Column.PositionOfEdge & EPositionOfEdge.Bottom) == EPositionOfEdge.Bottom)
                    {
                        min.Y = -Model.Column.a / 2 - Model.Column.e + factorLimitToleranzPerSparren;
                    }

                    break;

                // Flush cases have no extra distance and are limited to the column half size minus
                // 40 mm.
                case EColumnGeoCase.CornerFlush:

                    if ((Model.Column.PositionOfEdge & EPositionOfEdge.Right) == EPositionOfEdge.Right)
                    {
                        max.X = Model.Column.a / 2 - factorLimitToleranzPerSparren;
                    }

                    if ((Model.Column.PositionOfEdge & EPositionOfEdge.Left) == EPositionOfEdge.Left)
                    {
                        min.X = -Model.Column.a / 2 + factorLimitToleranzPerSparren;
                    }

                    if ((Model.Column.PositionOfEdge & EPositionOfEdge.Top) == EPositionOfEdge.Top)
                    {
                        max.Y = Model.Column.a / 2 - factorLimitToleranzPerSparren;
                    }

                    if ((Model.Column.PositionOfEdge & EPositionOfEdge.Bottom) == EPositionOfEdge.Bottom)
                    {
                        min.Y = -Model.Column.a / 2 + factorLimitToleranzPerSparren;
                    }

                    break;

                // Only the Y limits are set for EdgeFlush; X stays unbounded.
                case EColumnGeoCase.EdgeFlush:

                    if ((Model.Column.PositionOfEdge & EPositionOfEdge.Top) == EPositionOfEdge.Top)
                    {
                        max.Y = Model.Column.b / 2 - factorLimitToleranzPerSparren;
                    }

                    if ((Model.Column.PositionOfEdge & EPositionOfEdge.Bottom) == EPositionOfEdge.Bottom)
                    {
                        min.Y = -Model.Column.b / 2 + factorLimitToleranzPerSparren;
                    }

                    break;
            }
        }

        /// <summary>
        /// Creates the summary.
        /// </summary>
        /// <param name="girdersDistance">The girders distance.</param>
        private void CreateSummary(double girdersDistance)
        {
            // Splits girders into a positive and a negative side, by X for horizontal and by Y for
            // vertical girders. Each distinct rounded length on a side becomes one entry: count,
            // type name, resource text, length in m with two decimals, and spacing in the main
            // unit with no decimals. Entries are joined with "; ", positive side first.
            Func<string> summaryCreator = () =>
            {
                IEnumerable<int> xPositiveDistinctValues, xNegativeDistinctValues;

                if (Model.LatticeGirder.Direction == ELatticeGirderDirection.Horizontal)
                {
                    xPositiveDistinctValues = CADExportGirders.Where(n => n.BasePoint.X >= 0).Select(n => (int)Math.Round(n.Length, 0)).Distinct();
                    xNegativeDistinctValues = CADExportGirders.Where(n => n.BasePoint.X < 0).Select(n => (int)Math.Round(n.Length, 0)).Distinct();
                }
                else
                {
                    xPositiveDistinctValues = CADExportGirders.Where(n => n.BasePoint.Y >= 0).Select(n => (int)Math.Round(n.Length, 0)).Distinct();
                    xNegativeDistinctValues = CADExportGirders.Where(n => n.BasePoint.Y < 0).Select(n => (int)Math.Round(n.Length, 0)).Distinct();
                }

                string summary = string.Empty;

                // With no girders both sides are empty and the summary becomes an empty string,
                // replacing the default text set at the start of the run.
                if (xPositiveDistinctValues.Count() > 0)
                {
                    foreach (var length in xPositiveDistinctValues)
                    {
                        int anzSparren;
                        if (Model.LatticeGirder.Direction == ELatticeGirderDirection.Horizontal)
                        {
                            // Counting rounds each length to whole mm the same way as the group
                            // value.
                            anzSparren = CADExportGirders.Where(n => n.BasePoint.X >= 0 && (int)Math.Round(n.Length, 0) == length).Count();
                        }
                        else
                        {
                            anzSparren = CADExportGirders.Where(n => n.BasePoint.Y >= 0 && (int)Math.Round(n.Length, 0) == length).Count();
                        }

                        if (summary.Length > 0) summary += "; ";
                        
                        // The spacing is converted from mm to the main linear unit; the length is
                        // divided by 1000 and shown in m.
                        summary += string.Format("{0} x {4} ({5}), l</bot/ZT/> = {1:0.00} m, s</bot/ZT/> = {2:0} {3}",
                        anzSparren, length / 1000d, SellaVia.Measurement.Linear.Convert(girdersDistance, SellaVia.Measurement.Linear.mm, measurementService.MainLinearUnit), measurementService.MainLinearUnit.Symbol, Model.BondProofPririra.AdditionalLatticeGirderProperties.Name, Pririra.Calculation.ETA.Properties.Resource.ShearGratingSupports);
                    }
                }

                if (xNegativeDistinctValues.Count() > 0)
                {
                    foreach (var length in xNegativeDistinctValues)
                    {
                        int anzSparren;
                        if (Model.LatticeGirder.Direction == ELatticeGirderDirection.Horizontal)
                        {
                            anzSparren = CADExportGirders.Where(n => n.BasePoint.X < 0 && (int)Math.Round(n.Length, 0) == length).Count();
                        }
                        else
                        {
                            anzSparren = CADExportGirders.Where(n => n.BasePoint.Y < 0 && (int)Math.Round(n.Length, 0) == length).Count();
                        }

                        if (summary.Length > 0) summary += "; ";
                        
                        summary += string.Format("{0} x {4} ({5}), l</bot/ZT/> = {1:0.00} m, s</bot/ZT/> = {2:0} {3}", 
                        anzSparren, length / 1000d, SellaVia.Measurement.Linear.Convert(girdersDistance, SellaVia.Measurement.Linear.mm, measurementService.MainLinearUnit), measurementService.MainLinearUnit.Symbol, Model.BondProofPririra.AdditionalLatticeGirderProperties.Name, Pririra.Calculation.ETA.Properties.Resource.ShearGratingSupports);
                    }                    
                }

                return summary;
            };

            // This overwrites the default summary text only after girders were placed; the early
            // returns skip it.
            BoundProofLatticeGirderAgainstShearSummary = summaryCreator();
        }

        /// <summary>
        /// Moves the girders along their axis towards the joint side by (columnWidth_X -
        /// JointWidth) / 2. Example: width 600 and joint 100 give ±250. The offset is negative for
        /// Left or Top and positive for Right or Bottom, and 0 when centred or when there is no
        /// perpendicular joint.
        /// </summary>
        private void SetJointOffset()
        {
            offsetJoint = 0;
            if (!Model.LatticeGirder.JointPerpendicularToFDB)
                return;

            if (Model.LatticeGirder.Direction == ELatticeGirderDirection.Horizontal)
            {
                switch (Model.LatticeGirder.JointHorizontalAlignment)
                {
                    case EJointHorizontalAlignment.Left:
                        offsetJoint = -(columnWidth_X - Model.LatticeGirder.JointWidth) / 2;
                        break;
                    case EJointHorizontalAlignment.Right:
                        offsetJoint = (columnWidth_X - Model.LatticeGirder.JointWidth) / 2;
                        break;
                    default:
                        break;
                }
            }

            if (Model.LatticeGirder.Direction == ELatticeGirderDirection.Vertical)
            {
                switch (Model.LatticeGirder.JointVerticalAlignment)
                {
                    case EJointVerticalAlignment.Top:
                        offsetJoint = -(columnWidth_X - Model.LatticeGirder.JointWidth) / 2;
                        break;
                    case EJointVerticalAlignment.Bottom:
                        offsetJoint = (columnWidth_X - Model.LatticeGirder.JointWidth) / 2;
                        break;
                    default:
                        break;
                }
            }
        }

        /// <summary>
        /// Cross position of the joint centre, (columnWidth_Y - JointWidth) / 2 from the middle.
        /// Vertical girders use the horizontal alignment; horizontal girders use the vertical
        /// alignment with Top positive. A centred or unknown alignment gives 0.
        /// </summary>
        private double GetJointY()
        {
            if (Model.LatticeGirder.Direction == ELatticeGirderDirection.Vertical)
            {
                switch (Model.LatticeGirder.JointHorizontalAlignment)
                {
                    case EJointHorizontalAlignment.Left:
                        return -(columnWidth_Y - Model.LatticeGirder.JointWidth) / 2;
                    case EJointHorizontalAlignment.Right:
                        return (columnWidth_Y - Model.LatticeGirder.JointWidth) / 2;
                    default:
                        return 0;
                }
            }
            else if (Model.LatticeGirder.Direction == ELatticeGirderDirection.Horizontal)
            {
                switch (Model.LatticeGirder.JointVerticalAlignment)
                {
                    case EJointVerticalAlignment.Top:
                        return (columnWidth_Y - Model.LatticeGirder.JointWidth) / 2;
                    case EJointVerticalAlignment.Bottom:
                        return -(columnWidth_Y - Model.LatticeGirder.JointWidth) / 2;
                    default:
                        return 0;
                }
            }
            else
            {
                return 0;
            }
        }

        /// <summary>
        /// Moves each new girder that overlaps an existing arrangement girder with nearly the same
        /// angle along its own axis, so that its start lines up with the end of the existing
        /// girder. Existing girders are checked one after another against the positions already
        /// moved.
        /// </summary>
        private void CollisionCheck()
        {
            if (Model?.Arrangement?.LatticeGirders == null || Model.Arrangement.LatticeGirders.Count == 0)
            {
                return;
            }

            foreach (var filled in Model.Arrangement.LatticeGirders)
            {
                double widthFilled, heightFilled;
                // The bounding box uses 60 mm for existing girders and 75 mm for new ones.
                Vector2D leftTopCornerFilled = PositionLeftTop(filled, 60, out widthFilled, out heightFilled);
                Vector2D endPointFilled = filled.BasePoint + new UnitVector2D(filled.Direction) * filled.Length;

                foreach (var newSp in CADExportGirders)
                {

                    double widthNew, heightNew;
                    Vector2D leftTopCornerNew = PositionLeftTop(newSp, 75, out widthNew, out heightNew);

                    if (VectorGeo.RectangleCollision(leftTopCornerFilled, widthFilled, heightFilled, leftTopCornerNew, widthNew, heightNew))
                    {
                        // Angles within 0.1 count as parallel; the angle is converted from degrees
                        // to radians below.
                        if (Math.Abs(filled.Direction.Angle - newSp.Direction.Angle) < 0.1)
                        {
                            double directionRad = filled.Direction.Angle * Math.PI / 180;

                            // Difference along the common direction between the existing end and
                            // the new start. Example: existing end (600, 0) and new start (400, 0)
                            // with direction 0° give 200, so the new girder moves to start at 600.
                            double distance = Math.Cos(directionRad) * endPointFilled.X + Math.Sin(directionRad) * endPointFilled.Y - (Math.Cos(directionRad) * newSp.BasePoint.X + Math.Sin(directionRad) * newSp.BasePoint.Y);

                            // translate
                            ((SimpleLatticeGirder)newSp).Translate(new UnitVector2D(newSp.Direction) * distance);
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Builds the four corners of a band of the given width around the girder axis. It returns
        /// the width and height of their bounding box, plus the corner with the largest Y, ties
        /// going to the smallest X because LINQ sorting is stable; for axis-aligned girders this is
        /// the upper-left corner.
        /// </summary>
        private Vector2D PositionLeftTop(ISimpleLatticeGirder simpleLatticeGirder, double latticeGirderWidth, out double width, out double height)
        {
            UnitVector2D direction = new UnitVector2D(simpleLatticeGirder.Direction);
            UnitVector2D normal = direction.Normal;

            Vector2D[] points = new Vector2D[4];

            points[0] = simpleLatticeGirder.BasePoint + normal * latticeGirderWidth / 2;
            points[1] = points[0] + direction * simpleLatticeGirder.Length;
            points[2] = points[1] - normal * latticeGirderWidth;
            points[3] = points[0] - normal * latticeGirderWidth;

            width = points.Max(n => n.X) - points.Min(n => n.X);
            height = points.Max(n => n.Y) - points.Min(n => n.Y);

            return points.OrderBy(n => n.X).OrderByDescending(m => m.Y).First();

        }

        /// <summary>
        /// Skipped when there are no openings; otherwise the list is replaced by the cut result,
        /// with the minimum girder length as the lower bound and no upper bound.
        /// </summary>
        private void CutGirdersAtOpenings(double minGirdersLength)
        {
            if (Model.Openings == null || Model.Openings.Count == 0)
            {
                return;
            }

            BondProofCutGirdersAtOpeningsStrategy bondProofCutGirdersAtOpeningStrategy = new BondProofCutGirdersAtOpeningsStrategy(Model.Openings, minGirdersLength, double.MaxValue);
            CADExportGirders = bondProofCutGirdersAtOpeningStrategy.CutGirdersAtOpenings(CADExportGirders);
        }
    }
}
