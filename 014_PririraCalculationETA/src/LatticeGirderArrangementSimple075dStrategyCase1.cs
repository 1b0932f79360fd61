/*
 * Builds candidate lattice girder layouts around a rectangular column, one arrangement for each
 * pair of counts of girders beside and in front of the column. InitializeCase fills the column
 * dimension fields and the direction from the model. For vertical girders it swaps a and b.
 * BuildArrangements then reads those fields and places girders in a frame where they run along x.
 * Each arrangement gets front girders, then besides girders on both y sides, then shorter outward
 * girders. It is then sorted by y and may have alternate pairs shortened. For vertical girders
 * every girder is finally rotated by -90 about the origin.
 */
using Pririra.Calculation.Contracts;
using SellaVia.Math;
using Pririra.Contracts;
using ProFi.Contracts;
using System;
using System.Linq;

namespace Pririra.Calculation.ETA
{
    internal class LatticeGirderArrangementSimple075dStrategyCase1 : LatticeGirderArrangementSimple075dStrategyCaseBase
    {
        public LatticeGirderArrangementSimple075dStrategyCase1()
            : base()
        {
        }

        /// <summary>
        /// Must run before BuildArrangements, which works from these fields. Vertical girders swap
        /// a/b and a1/b1 so the layout can be built as if it were horizontal. columnFrontWidth is
        /// read before the swap, so it is b for horizontal girders and a for vertical ones.
        /// </summary>
        protected override void InitializeCase(ILatticeGirderArrangementStrategyModel model)
        {
            
            columnDimensionY = model.Column.b;
            columnDimensionY1 = model.Column.b1;
            columnDimensionX = model.Column.a;
            columnDimensionX1 = model.Column.a1;
            direktion = new Vector2D(1, 0);
            columnFrontWidth = columnDimensionY;

            if (model.LatticeGirder.Direction == ELatticeGirderDirection.Vertical)
            {
                columnFrontWidth = columnDimensionX;
            }

            if (model.LatticeGirder.Direction == ELatticeGirderDirection.Vertical)
            {
                columnDimensionY = model.Column.a;
                columnDimensionY1 = model.Column.a1;
                columnDimensionX = model.Column.b;
                columnDimensionX1 = model.Column.b1;
            }
        }

        /// <summary>
        /// Appends one arrangement per (e, h) pair to Arrangements, so besides counts 1..2 and
        /// front counts 2..3 give four arrangements. Positions are relative to the column centre at
        /// the origin, with x along the girders.
        /// </summary>
        protected override void BuildArrangements(ILatticeGirderArrangementStrategyModel model)
        {
            // Lengths snap to 200 mm steps and never drop below minGirderLength. If RoundUp gives
            // the next integer up, round(850) with girderDiagonalDistance 50 gives (4+1)*200 =
            // 1000.
            Func<double, double> round = (ls) => Math.Max(minGirderLength, (MathPlus.RoundUp<int>((ls - girderDiagonalDistance) / 200) + 1) * 200);
            // round2 adds one step but has no diagonal deduction, so 850 gives (5+1)*200 = 1200.
            Func<double, double> round2 = (ls) => Math.Max(minGirderLength, (MathPlus.RoundUp<int>(ls / 200) + 1) * 200);
            // round3 only rounds up, so 850 gives 1000.
            Func<double, double> round3 = (ls) => Math.Max(minGirderLength, MathPlus.RoundUp<int>(ls / 200) * 200);
            

            // Girder height is slab thickness less both covers and less the part of the transverse
            // bar diameter above 9. It is rounded with -1 digits, midpoints away from zero. For h
            // 300, co 25, cu 25 and diameter 12 the value before rounding is 247.
            double d = MathPlus.Round(model.Slab.h - model.Slab.co - model.Slab.cu - Math.Max(0, model.DiameterTransverseReinforcement - 9), -1, System.MidpointRounding.AwayFromZero);
            #region 2
            //2-0 Anzahl Gitterträger neben der Stütze

            for (int e = this.minGirdBesidesCount; e <= this.maxGirdBesidesCount; e++)
            {
                for (int h = this.minGirdFrontCount; h <= this.maxGirdFrontCount; h++)
                {
                    // The arrangement is added before it is filled. Later steps fill and replace
                    // its girder list through this reference.
                    var la = new LatticeGirderArrangement();
                    Arrangements.Add(la);

                    // Front girders start at most 0.35·d_crit from the column face.
                    double distanceFrontGirderToColumn = Math.Min(model.LatticeGirder.DistanceToFaceOfColumn, 0.35 * model.Slab.d_crit);
                    // Splits the column width plus DistanceBesideColumn on both sides into h+1
                    // equal gaps, so the h girders sit strictly inside it. For Y 400, distance 100
                    // and h 2, the spacing is 200 and the girders sit at y -100 and +100.
                    double d_frontAxis = (2 * model.LatticeGirder.DistanceBesideColumn + columnDimensionY) / (h + 1);
                    double y_FirstFrontGirder = -(columnDimensionY / 2 + model.LatticeGirder.DistanceBesideColumn);
                    double l_front = round(model.ls_req);
                    // The front length is at least the rounded 1.125·d_crit, which is also each
                    // front girder's MinLength.
                    double minFrontGirderLength = round(model.Slab.d_crit * 1.125);
                    l_front = Math.Max(l_front, minFrontGirderLength);

                    ///Round girders to 200mm
                    ///front Girders
                    #region 2-1
                    for (int i = 0; i < h; i++)
                    {
                        // Each front row is a mirrored pair: the right girder points +x from the
                        // right face and the left girder points -x from the left face.
                        var front_gird_right = new LatticeGirderFDBII(new Vector2D(columnDimensionX / 2 + distanceFrontGirderToColumn, y_FirstFrontGirder + (i + 1) * d_frontAxis)
                            , new Vector2D(direktion),
                            l_front,
                            d,
                            model.LatticeGirder.UpperLoopOfDiagonals,
                            model.LatticeGirder.DirectionOfLoad == EDirectionOfLoad.Compression) { IsInZoneC = true, MinLength = minFrontGirderLength, IsFrontOfColumn = true };
                        la.LatticeGirders.Add(front_gird_right);

                        var front_gird_left = new LatticeGirderFDBII(new Vector2D(-columnDimensionX / 2 - distanceFrontGirderToColumn, y_FirstFrontGirder + (i + 1) * d_frontAxis)
                            , new Vector2D(direktion * -1),
                            l_front,
                            d,
                            model.LatticeGirder.UpperLoopOfDiagonals,
                            model.LatticeGirder.DirectionOfLoad == EDirectionOfLoad.Compression) { IsInZoneC = true, MinLength = minFrontGirderLength, IsFrontOfColumn = true };
                        la.LatticeGirders.Add(front_gird_left);
                    }
                    #endregion
                    ///Besides Girders
                    #region 2-2
                    double l_besides = round2(model.Slab.d_crit + (columnDimensionX - defaultJointWidth) / 2);
                    // offsetX0 shifts both besides girders toward +x. The span covered by the
                    // right girder shrinks by offsetX0 and the left one's grows. These values act
                    // as lower bounds and as MinLength.
                    double l_besides_Max = round2(model.Slab.d_crit + (columnDimensionX - defaultJointWidth) / 2 - offsetX0);
                    double l_besides_Min = round2(model.Slab.d_crit + (columnDimensionX - defaultJointWidth) / 2 + offsetX0);
                    double distanceSecondGirdBeside = 0;
                    //Position des ersten Längsträgers neben der Stütze
                    double y_FirstGirder = columnDimensionY / 2 + DistanceBesideOfFirstGirder(model, e);
                    // Besides girders start at half the joint width plus half the difference
                    // between the column widths X and X1.
                    double x_SecoundAxis = defaultJointWidth / 2 + (columnDimensionX - columnDimensionX1) / 2;

                    // Girders positive Y-Seite
                    for (int j = 0; j < e; j++)
                    {
                        // Keeps the y of the last row placed on this side, and section 2-3
                        // continues outward from it. The value stays 0 when e is 0.
                        distanceSecondGirdBeside = y_FirstGirder;
                        // BesidesGirderLength takes the girder's distance from the axis, so the
                        // left girder at -x_SecoundAxis + offsetX0 is given x_SecoundAxis -
                        // offsetX0.
                        l_besides = Math.Max(l_besides_Max, BesidesGirderLength(x_SecoundAxis + offsetX0, y_FirstGirder, model.ls_req));
                        var besides_gird_right = new LatticeGirderFDBII(new Vector2D(x_SecoundAxis + offsetX0, y_FirstGirder),
                            new Vector2D(direktion),
                            l_besides,
                            d,
                            model.LatticeGirder.UpperLoopOfDiagonals,
                            false
                            )
                        { IsInZoneC = true, MinLength = l_besides_Max };
                        la.LatticeGirders.Add(besides_gird_right);

                        l_besides = Math.Max(l_besides_Min, BesidesGirderLength(x_SecoundAxis - offsetX0, y_FirstGirder, model.ls_req));
                        var besides_gird_left = new LatticeGirderFDBII(new Vector2D(-x_SecoundAxis + offsetX0, y_FirstGirder),
                            new Vector2D(direktion * -1),
                            l_besides,
                            d,
                            model.LatticeGirder.UpperLoopOfDiagonals,
                            false)
                        { IsInZoneC = true, MinLength = l_besides_Min };
                        la.LatticeGirders.Add(besides_gird_left);

                        // After the first row, whose position comes from
                        // DistanceBesideOfFirstGirder, rows go to Y/2 + 0.75·d_crit and then step
                        // by 0.375·d_crit. With d_crit 400 and Y 400 that gives 500, 650, 800.
                        if (j == 0) y_FirstGirder = columnDimensionY / 2 + 0.75 * model.Slab.d_crit;
                        else y_FirstGirder += 0.375 * model.Slab.d_crit;

                    }

                    // Girders negative y-Seite
                    double x_SecondGirder = 0;
                    //Position des ersten Längsträgers neben der Stütze
                    y_FirstGirder = columnDimensionY / 2 + DistanceBesideOfFirstGirder(model, e);
                    for (int j = 0; j < e; j++)
                    {
                        // Mirrors the positive side with the same y sequence. x_SecondGirder holds
                        // the last y value, not an x.
                        x_SecondGirder = y_FirstGirder;
                        l_besides = Math.Max(l_besides_Max, BesidesGirderLength(x_SecoundAxis + offsetX0, y_FirstGirder, model.ls_req));
                        var besides_gird_beside1 = new LatticeGirderFDBII(new Vector2D(x_SecoundAxis + offsetX0, -y_FirstGirder),
                            new Vector2D(direktion),
                            l_besides,
                            d,
                            model.LatticeGirder.UpperLoopOfDiagonals,
                            false) { IsInZoneC = true, MinLength = l_besides_Max };
                        la.LatticeGirders.Add(besides_gird_beside1);

                        l_besides = Math.Max(l_besides_Min, BesidesGirderLength(x_SecoundAxis - offsetX0, y_FirstGirder, model.ls_req));
                        var besides_gird_beside2 = new LatticeGirderFDBII(new Vector2D(-x_SecoundAxis + offsetX0, -y_FirstGirder),
                            new Vector2D(direktion * -1),
                            l_besides,
                            d,
                            model.LatticeGirder.UpperLoopOfDiagonals,
                            false) { IsInZoneC = true, MinLength = l_besides_Min };
                        la.LatticeGirders.Add(besides_gird_beside2);

                        if (j == 0) y_FirstGirder = columnDimensionY / 2 + 0.75 * model.Slab.d_crit;
                        else y_FirstGirder += 0.375 * model.Slab.d_crit;
                    }
                    #endregion
                    ///nach aussen weitere kürzere Gitterträger
                    #region 2-3 x in Längsrichtung
                    double shortenedAxisDistance = 0.75 * model.Slab.d_crit;
                    // With three besides rows the first outward step is 0.375·d_crit. The step is
                    // reset to 0.75·d_crit at the end of each pass.
                    if (e == 3) shortenedAxisDistance = 0.375 * model.Slab.d_crit;

                    bool lastGirder = false, outermostGirder = false;

                    double Zone12 = 0, Zone21 = 0;
                    // With an x offset larger than 1, the outward girders' MinLength is half the
                    // column width past the joint, shifted by offsetX0 and rounded up to 200 mm.
                    // Otherwise both sides use minGirderLength.
                    if (Math.Abs(offsetX0) > 1)
                    {
                        Zone12 = round3((columnDimensionX - defaultJointWidth) / 2 - offsetX0);
                        Zone21 = round3((columnDimensionX - defaultJointWidth) / 2 + offsetX0);
                    }
                    else
                    {
                        Zone12 = minGirderLength;
                        Zone21 = minGirderLength;
                    }

                    // The loop always places at least one pair. It ends only after placing a pair
                    // flagged outermost, which happens once the next step plus a quarter girder
                    // width would pass ls_req beyond the column face. It also keeps going while an
                    // axisDistance step stays within ls_req.
                    while (distanceSecondGirdBeside + axisDistance - columnDimensionY / 2 <= model.ls_req || !outermostGirder)
                    {
                        if (distanceSecondGirdBeside + shortenedAxisDistance + girderWidth / 4 - columnDimensionY / 2 > model.ls_req)
                        {
                            distanceSecondGirdBeside += shortenedAxisDistance;
                            lastGirder = true; outermostGirder = true;
                        }
                        else distanceSecondGirdBeside += shortenedAxisDistance;

                        l_besides = BesidesGirderLength(x_SecoundAxis + offsetX0, distanceSecondGirdBeside, model.ls_req); ;
                        // The outermost pair is cut to minGirderLength: the right girder unless
                        // offsetX0 <= -1, and the left girder unless offsetX0 >= 1. A zero offset
                        // therefore shortens both.
                        if (lastGirder && offsetX0 > -1) l_besides = minGirderLength;
                        var besides_gird_right = new LatticeGirderFDBII(new Vector2D(x_SecoundAxis + offsetX0, distanceSecondGirdBeside),
                            new Vector2D(direktion),
                            l_besides,
                            d,
                            model.LatticeGirder.UpperLoopOfDiagonals,
                            false)
                        { MinLength = Zone12, IsOutermostGirder = outermostGirder };
                        la.LatticeGirders.Add(besides_gird_right);

                        l_besides = BesidesGirderLength(x_SecoundAxis - offsetX0, distanceSecondGirdBeside, model.ls_req);
                        if (lastGirder && offsetX0 < 1) l_besides = minGirderLength;
                        var besides_gird_left = new LatticeGirderFDBII(new Vector2D(-x_SecoundAxis + offsetX0, distanceSecondGirdBeside),
                            new Vector2D(direktion * -1),
                            l_besides,
                            d,
                            model.LatticeGirder.UpperLoopOfDiagonals,
                            false)
                        { MinLength = Zone21, IsOutermostGirder = outermostGirder };
                        la.LatticeGirders.Add(besides_gird_left);
                        shortenedAxisDistance = 0.75 * model.Slab.d_crit;
                    }


                    // then continue with girder just to the side of the column like before but in smaller distance x-Sit
                    if (e == 3) shortenedAxisDistance = 0.375 * model.Slab.d_crit;
                    lastGirder = false; outermostGirder = false;
                    // Repeats the outward pass on the negative y side, starting from the last
                    // besides row there.
                    while (x_SecondGirder + axisDistance - columnDimensionY / 2 <= model.ls_req || !outermostGirder)
                    {
                        if (x_SecondGirder + shortenedAxisDistance + girderWidth / 4 - columnDimensionY / 2 > model.ls_req)
                        {
                            x_SecondGirder += shortenedAxisDistance;
                            lastGirder = true; outermostGirder = true;
                        }
                        else x_SecondGirder += shortenedAxisDistance;

                        l_besides = BesidesGirderLength(x_SecoundAxis + offsetX0, x_SecondGirder, model.ls_req); ;
                        if (lastGirder && offsetX0 > -1) l_besides = minGirderLength;
                        var besides_gird_right = new LatticeGirderFDBII(new Vector2D(x_SecoundAxis + offsetX0, -x_SecondGirder),
                            new Vector2D(direktion),
                            l_besides,
                            d,
                            model.LatticeGirder.UpperLoopOfDiagonals,
                            false)
                        { MinLength = Zone12, IsOutermostGirder = outermostGirder };
                        la.LatticeGirders.Add(besides_gird_right);

                        l_besides = BesidesGirderLength(x_SecoundAxis - offsetX0, x_SecondGirder, model.ls_req);
                        if (lastGirder && offsetX0 < 1) l_besides = minGirderLength;
                        var besides_gird_left = new LatticeGirderFDBII(new Vector2D(-x_SecoundAxis + offsetX0, -x_SecondGirder),
                            new Vector2D(direktion * -1),
                            l_besides,
                            d,
                            model.LatticeGirder.UpperLoopOfDiagonals,
                            false)
                        { MinLength = Zone21, IsOutermostGirder = outermostGirder };
                        la.LatticeGirders.Add(besides_gird_left);
                        shortenedAxisDistance = 0.75 * model.Slab.d_crit;
                    }
                    #endregion



                    // Sorting by y puts the right and left girders of a row next to each other.
                    // The LINQ sort is stable, so their order within a row is kept. The grading
                    // below depends on this pairing.
                    la.LatticeGirders = la.LatticeGirders.OrderBy(n => ((ISimpleLatticeGirder)n).BasePoint.Y).ToList();

                    if (this.IsGradingOfGirdersAllowed && la.LatticeGirders.Count > 0)
                    {
                        // Picks the first girder at or right of offsetX0 whose y is at or above
                        // about offsetY0, which is the lowest row on the positive side. First
                        // throws if no girder matches.
                        var zerogird = la.LatticeGirders.Where(n => ((ISimpleLatticeGirder)n).BasePoint.X >= offsetX0 && ((ISimpleLatticeGirder)n).BasePoint.Y >= -0.999 + offsetY0).First();
                        int index1 = la.LatticeGirders.IndexOf(zerogird);
                        // If the reference row lies more than 10 above offsetY0, the pair just
                        // below it also stays at full length. With JointParallelToFDB and a row on
                        // the axis, both walks start two pairs away, so the axis row and one
                        // neighbour pair on each side stay full.
                        int index2 = ((ISimpleLatticeGirder)zerogird).BasePoint.Y > 10 + offsetY0 ? index1 - 2 : index1;
                        if (model.LatticeGirder.JointParallelToFDB && ((ISimpleLatticeGirder)zerogird).BasePoint.Y <= 10 + offsetY0)
                        {
                            index1 += 2;
                            index2 = index1 - 4;
                        }

                        // Shortens every second row: indices step by 4 and each row has two
                        // girders. For example, index1 10 shortens 12-13 and 16-17 going up, and
                        // index2 10 shortens 8-9, 4-5 and 0-1 going down.
                        for (int n = index1 + 2; n < la.LatticeGirders.Count; n += 4)
                        {
                            (la.LatticeGirders[n] as LatticeGirderBase).Shorten();
                            (la.LatticeGirders[n + 1] as LatticeGirderBase).Shorten();
                        }
                        for (int n = index2 - 2; n >= 0; n -= 4)
                        {
                            (la.LatticeGirders[n] as LatticeGirderBase).Shorten();
                            (la.LatticeGirders[n + 1] as LatticeGirderBase).Shorten();
                        }

                    }

                }
            }

            // Reverses the a/b swap from InitializeCase by rotating every girder of every
            // arrangement by -90 about the origin.
            if (model.LatticeGirder.Direction == ELatticeGirderDirection.Vertical)
            {
                var center = new Vector2D();
                foreach (var arr in Arrangements)
                {
                    foreach (var item in arr.LatticeGirders)
                    {
                        (item as LatticeGirderBase).RotateAt(-90, center);
                    }
                }
            }
            #endregion
        }
    }
}
