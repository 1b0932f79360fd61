/*
 * Lays out candidate lattice girder arrangements around a column that has free slab edges on two
 * sides: edge C and edge E. InitializeCase copies the column's sizes into fields, and
 * SetJointOffset turns the joint alignment into offsetX0/offsetY0. BuildArrangements reads those
 * fields, so both must run before it. Every layout is built in one fixed frame: edge C at negative
 * X, edge E at positive Y, girders pointing along negative Y. The finished girders are then
 * mirrored, or rotated and mirrored, onto the column's real corner and girder direction. One
 * arrangement is produced for each pair of beside-girder count and front-girder count.
 */
using System;
using System.Drawing.Drawing2D;
using System.Linq;
using Pririra.Calculation.Contracts;
using Pririra.Contracts;
using SellaVia.Math;
using ProFi.Contracts;

namespace Pririra.Calculation.ETA
{
    /// <summary>
    /// Adds the two edge distances to the dimension and offset fields it shares with the base
    /// class. BuildArrangementsParallelA swaps all of these fields for the duration of a build and
    /// then restores them.
    /// </summary>
    internal class LatticeGirderArrangementStrategyCase4 : LatticeGirderArrangementStrategyCaseBase
    {
        /// <summary>
        /// Edge distance on the +Y side of the build frame. It sets where the beside girders start
        /// (posY) and how much room the mirrored girders have above the joint.
        /// </summary>
        protected double edgeDistanceE;

        /// <summary>
        /// Edge distance on the -X side of the build frame. frontLimit, besideLimit and the edge
        /// girder position each subtract the bottom cover and part of girderWidth from it.
        /// </summary>
        protected double edgeDistanceC;

        public LatticeGirderArrangementStrategyCase4()
        {
        }

        /// <summary>
        /// Maps column size a to X and b to Y, plus their a1/b1 companions. The front width is b
        /// for horizontal girders and a for vertical girders.
        /// </summary>
        protected override void InitializeCase(ILatticeGirderArrangementStrategyModel model)
        {
            edgeDistanceE = model.Column.e;
            edgeDistanceC = model.Column.c;
            columnDimensionY = model.Column.b;
            columnDimensionY1 = model.Column.b1;
            columnDimensionX = model.Column.a;
            columnDimensionX1 = model.Column.a1;
            columnFrontWidth = columnDimensionY;
            if (model.LatticeGirder.Direction == ELatticeGirderDirection.Vertical)
            {
                columnFrontWidth = columnDimensionX;
            }
        }

        /// <summary>
        /// Sets offsetX0 and offsetY0 from the joint flags, direction and alignment. A
        /// perpendicular joint shifts along the axis the girders run across. A parallel joint
        /// shifts the other axis, so if both flags are set both offsets can end up non-zero.
        /// </summary>
        protected override void SetJointOffset(ILatticeGirderArrangementStrategyModel model)
        {
            // Starts at zero so that any alignment value not handled by the switches leaves the
            // joint centred on the column.
            offsetX0 = 0.0;
            offsetY0 = 0.0;
            if (model.LatticeGirder.JointPerpendicularToFDB)
            {
                if (model.LatticeGirder.Direction == ELatticeGirderDirection.Horizontal)
                {
                    switch (model.LatticeGirder.JointHorizontalAlignment)
                    {
                        case EJointHorizontalAlignment.Left:
                            // Moves the joint flush with one side of the X1 dimension. For
                            // example, X1 = 400 and JointWidth = 100 give -150 for Left and +150
                            // for Right.
                            offsetX0 = (0.0 - (columnDimensionX1 - model.LatticeGirder.JointWidth)) / 2.0;
                            break;
                        case EJointHorizontalAlignment.Right:
                            offsetX0 = (columnDimensionX1 - model.LatticeGirder.JointWidth) / 2.0;
                            break;
                    }
                }
                if (model.LatticeGirder.Direction == ELatticeGirderDirection.Vertical)
                {
                    switch (model.LatticeGirder.JointVerticalAlignment)
                    {
                        case EJointVerticalAlignment.Top:
                            // Top is positive Y and Bottom is negative Y, using the same
                            // half-difference as the X case but measured on Y1.
                            offsetY0 = (columnDimensionY1 - model.LatticeGirder.JointWidth) / 2.0;
                            break;
                        case EJointVerticalAlignment.Bottom:
                            offsetY0 = (0.0 - (columnDimensionY1 - model.LatticeGirder.JointWidth)) / 2.0;
                            break;
                    }
                }
            }
            // From here on, the parallel-joint flag reuses the alignment formulas on the opposite
            // axis to the perpendicular case. It can overwrite an offset that the perpendicular
            // block already set.
            if (!model.LatticeGirder.JointParallelToFDB)
            {
                return;
            }
            if (model.LatticeGirder.Direction == ELatticeGirderDirection.Vertical)
            {
                switch (model.LatticeGirder.JointHorizontalAlignment)
                {
                    case EJointHorizontalAlignment.Left:
                        offsetX0 = (0.0 - (columnDimensionX1 - model.LatticeGirder.JointWidth)) / 2.0;
                        break;
                    case EJointHorizontalAlignment.Right:
                        offsetX0 = (columnDimensionX1 - model.LatticeGirder.JointWidth) / 2.0;
                        break;
                }
            }
            if (model.LatticeGirder.Direction != ELatticeGirderDirection.Horizontal)
            {
                return;
            }
            switch (model.LatticeGirder.JointVerticalAlignment)
            {
                case EJointVerticalAlignment.Top:
                    offsetY0 = (columnDimensionY1 - model.LatticeGirder.JointWidth) / 2.0;
                    return;
                case EJointVerticalAlignment.Bottom:
                    offsetY0 = (0.0 - (columnDimensionY1 - model.LatticeGirder.JointWidth)) / 2.0;
                    return;
            }
        }

        /// <summary>
        /// Length for girders in front of the column. The reach ls, minus girderDiagonalDistance,
        /// is counted in steps of 200 by RoundUp, one more step is added, and the result is never
        /// below minGirderLength. A step count of 2 gives (2 + 1) * 200 = 600.
        /// </summary>
        protected double GirderLengthFrontOfColumn(double ls)
        {
            return Math.Max(minGirderLength, (MathPlus.RoundUp<int>((ls - girderDiagonalDistance) / 200.0) + 1) * 200);
        }

        /// <summary>
        /// Same as the front-of-column length, but without subtracting girderDiagonalDistance, so a
        /// beside girder covering the same reach can come out one step longer.
        /// </summary>
        protected double GirderLengthBesideOfColumn(double ls)
        {
            return Math.Max(minGirderLength, (MathPlus.RoundUp<int>(ls / 200.0) + 1) * 200);
        }

        /// <summary>
        /// Zone D variant with no extra step: a RoundUp count of 3 gives exactly 600, or
        /// minGirderLength if that is larger.
        /// </summary>
        protected double GirderLengthBesideOfColumnZoneD(double ls)
        {
            return Math.Max(minGirderLength, MathPlus.RoundUp<int>(ls / 200.0) * 200);
        }
        /// <summary>
        /// Prepares the shared offsets and girder height, then builds either the horizontal or the
        /// vertical layout. On exit the offsets are put back, so later calls see the values from
        /// SetJointOffset.
        /// </summary>
        protected override void BuildArrangements(ILatticeGirderArrangementStrategyModel model)
        {
            // Saved because the corner negation below only applies inside the build frame. Without
            // the restore, every repeated build would flip the signs again.
            var save_offsetX0 = offsetX0;
            var save_offsetY0 = offsetY0;
            // The builders mirror X for Right corners and Y for Bottom corners at the end.
            // Negating the matching offset first means the joint ends up on its original side once
            // the mirror is applied.
            if (model.Column.PositionOfEdge == (EPositionOfEdge.Top | EPositionOfEdge.Right))
            {
                offsetX0 = -offsetX0;
            }
            if (model.Column.PositionOfEdge == (EPositionOfEdge.Bottom | EPositionOfEdge.Left))
            {
                offsetY0 = -offsetY0;
            }
            if (model.Column.PositionOfEdge == (EPositionOfEdge.Bottom | EPositionOfEdge.Right))
            {
                offsetX0 = -offsetX0;
                offsetY0 = -offsetY0;
            }
            // Girder height is the slab thickness minus both covers, and minus how far the
            // transverse bar diameter exceeds 9. The result is rounded by MathPlus.Round with -1
            // digits, midpoints away from zero. For example, h = 250, co = 20, cu = 20 and a
            // diameter of 12 give 207 before rounding.
            double h = MathPlus.Round((model.Slab.h - model.Slab.co - model.Slab.cu - Math.Max(0.0, model.DiameterTransverseReinforcement - 9.0)), -1, MidpointRounding.AwayFromZero);
            // Any direction value other than Horizontal or Vertical leaves Arrangements untouched.
            switch (model.LatticeGirder.Direction)
            {
                case ELatticeGirderDirection.Horizontal:
                    BuildArrangementsParallelA(model, h);
                    break;
                case ELatticeGirderDirection.Vertical:
                    BuildArrangementsParallelB(model, h);
                    break;
            }
            offsetX0 = save_offsetX0;
            offsetY0 = save_offsetY0;
        }

        /// <summary>
        /// Builds a horizontal layout by swapping X with Y and edge C with edge E, reusing the
        /// vertical builder, and then turning the result through a quarter turn with a mirror.
        /// Every swapped field is restored before the method returns.
        /// </summary>
        protected virtual void BuildArrangementsParallelA(ILatticeGirderArrangementStrategyModel model, double h)
        {
            // c and e, and a and b, trade places so that BuildArrangementsParallelB sees the
            // horizontal case as if it were vertical.
            edgeDistanceE = model.Column.c;
            edgeDistanceC = model.Column.e;
            columnDimensionY = model.Column.a;
            columnDimensionY1 = model.Column.a1;
            columnDimensionX = model.Column.b;
            columnDimensionX1 = model.Column.b1;
            // The offsets are rotated into the swapped frame (new X = old Y, new Y = -old X). The
            // inverse swap at the end returns the exact original pair.
            double swap = offsetX0;
            offsetX0 = offsetY0;
            offsetY0 = -swap;
            BuildArrangementsParallelB(model, h);

            // A System.Drawing Matrix prepends by default, so the X mirror is applied before the
            // 90 degree rotation. The combined map is a reflection that carries the vertical-frame
            // girders onto the horizontal orientation.
            Matrix rotateScale = new Matrix();
            rotateScale.Rotate(90f);
            rotateScale.Scale(-1f, 1f);
            // Applied to every girder in every arrangement, through the LatticeGirderBase cast.
            foreach (ILatticeGirderArrangement arrangement in Arrangements)
            {
                foreach (ILatticeGirder girder in arrangement.LatticeGirders)
                {
                    (girder as LatticeGirderBase).Transform(rotateScale);
                }
            }
            if (model.Column.PositionOfEdge != (EPositionOfEdge.Top | EPositionOfEdge.Left))
            {
                rotateScale = new Matrix();
                int scaleX = 1;
                int scaleY = 1;
                // TopRight and BottomLeft are point reflections of the other corners in this
                // rotated frame, so both axes are flipped together. BottomRight needs no flip here
                // because BuildArrangementsParallelB has already mirrored by its own Bottom and
                // Right flags.
                if (model.Column.PositionOfEdge == (EPositionOfEdge.Top | EPositionOfEdge.Right) || model.Column.PositionOfEdge == (EPositionOfEdge.Bottom | EPositionOfEdge.Left))
                {
                    scaleX = -1;
                    scaleY = -1;
                }
                rotateScale.Scale(scaleX, scaleY);
                foreach (ILatticeGirderArrangement arrangement1 in Arrangements)
                {
                    foreach (ILatticeGirder latticeGirder in arrangement1.LatticeGirders)
                    {
                        (latticeGirder as LatticeGirderBase).Transform(rotateScale);
                    }
                }
            }
            // Puts back the values InitializeCase set, so the fields match the column again after
            // the build.
            edgeDistanceE = model.Column.e;
            edgeDistanceC = model.Column.c;
            columnDimensionY = model.Column.b;
            columnDimensionY1 = model.Column.b1;
            columnDimensionX = model.Column.a;
            columnDimensionX1 = model.Column.a1;
            // Reverses the earlier swap: offsetX0 becomes -(-old X) = old X, and offsetY0 takes
            // back old Y.
            swap = offsetX0;
            offsetX0 = -offsetY0;
            offsetY0 = swap;
        }

        /// <summary>
        /// Only JointPerpendicularToFDB chooses the builder. The parallel flag is acted on later,
        /// in the grading step.
        /// </summary>
        protected virtual void BuildArrangementsParallelB(ILatticeGirderArrangementStrategyModel model, double h)
        {
            if (model.LatticeGirder.JointPerpendicularToFDB)
            {
                BuildArrangementsParallelB_with_JointPerpendicularToFDB(model, h);
                return;
            }
            BuildArrangementsParallelB_withOut_JointPerpendicularToFDB(model, h);
        }

        /// <summary>
        /// Top cover for placing the beside girders: the slab's co plus 20. It is virtual so that a
        /// subclass can change it.
        /// </summary>
        protected virtual double GetConcreteCoverTop_co(ILatticeGirderArrangementStrategyModel model)
        {
            return model.Slab.co + 20.0;
        }

        /// <summary>
        /// Bottom cover, used for the limits against edge C and the room under edge E. A subclass
        /// can override it.
        /// </summary>
        protected virtual double GetConcreteCoverBottom_cu(ILatticeGirderArrangementStrategyModel model)
        {
            return model.Slab.cu;
        }

        /// <summary>
        /// Builds every arrangement for a layout with no joint across the girders. Front girders
        /// hang below the column face, and beside girders run from near edge E down past the column
        /// on both sides. Outer girders continue to the right up to ls_req, and to the left until
        /// edge C stops them.
        /// </summary>
        private void BuildArrangementsParallelB_withOut_JointPerpendicularToFDB(ILatticeGirderArrangementStrategyModel model, double h)
        {
            // Every girder in this frame starts at its base point and runs towards negative Y.
            direktion = new Vector2D(0.0, -1.0);
            var co = GetConcreteCoverTop_co(model);
            var cu = GetConcreteCoverBottom_cu(model);

            // How far left of the column face front and near-beside girders may sit: 1.125 times
            // d_crit, unless edge C, less cover and half a girder width, is closer.
            double frontLimit = Math.Min(model.Slab.d_crit * 1.125, edgeDistanceC - cu - girderWidth / 2.0);
            // Limit for the outer left girders. It uses a quarter of girderWidth rather than a
            // half, and is capped at ls_req.
            double besideLimit = Math.Min(model.ls_req, edgeDistanceC - cu - girderWidth / 4.0);
            // One arrangement per combination. For example, beside counts 2 to 3 and front counts
            // 1 to 2 yield four arrangements, added in order of beside count and then front count.
            for (int i = minGirdBesidesCount; i <= maxGirdBesidesCount; i++)
            {
                for (int j = minGirdFrontCount; j <= maxGirdFrontCount; j++)
                {
                    LatticeGirderArrangement latticeGirderArrangement = new LatticeGirderArrangement();
                    Arrangements.Add(latticeGirderArrangement);
                    // Splits the span from one side of the column to the other into j + 1 equal
                    // gaps, so the j front girders sit at the inner division points. X = 400,
                    // DistanceBesideColumn = 100 and j = 2 give a spacing of 600 / 3 = 200, and
                    // girders at x = -100 and x = 100.
                    double spacing = (2.0 * model.LatticeGirder.DistanceBesideColumn + columnDimensionX) / (j + 1);
                    // The gap between the column face and the front girders is capped at 0.35
                    // times d_crit.
                    double distanceToFaceOfColumn = Math.Min(model.LatticeGirder.DistanceToFaceOfColumn, 0.35 * model.Slab.d_crit);
                    double posX = -(columnDimensionX / 2.0 + model.LatticeGirder.DistanceBesideColumn);
                    // Beside girders start at edge E less the top cover, measured from the column
                    // centre, and run down past the column.
                    double posY = edgeDistanceE + columnDimensionY / 2.0 - co;
                    double girderLength = GirderLengthFrontOfColumn(model.ls_req);
                    // Front girders are at least long enough to cover 1.125 times d_crit, even
                    // when ls_req is shorter.
                    double minLength = GirderLengthFrontOfColumn(model.Slab.d_crit * 1.125);
                    girderLength = Math.Max(girderLength, minLength);
                    for (int k = 0; k < j; k++)
                    {
                        double frontX = posX + (k + 1) * spacing;
                        // A lone front girder that would fall outside frontLimit is pulled onto
                        // the limit instead of being dropped. The rounding to 4 decimals lets it
                        // pass the tolerance test that follows.
                        if (frontX < -frontLimit - columnDimensionX / 2.0 && k == 0 && j == 1)
                        {
                            frontX = Math.Round(-frontLimit - columnDimensionX / 2.0, 4);
                        }
                        // The 0.0001 tolerance accepts a girder that lies exactly on the limit
                        // after floating-point error.
                        if (frontX >= -frontLimit - columnDimensionX / 2.0 - 0.0001)
                        {
                            LatticeGirderFDBII frontGirder = new LatticeGirderFDBII(new Vector2D(frontX, -columnDimensionY / 2.0 - distanceToFaceOfColumn), new Vector2D(direktion), girderLength, h, model.LatticeGirder.UpperLoopOfDiagonals, model.LatticeGirder.DirectionOfLoad == EDirectionOfLoad.Compression)
                            {
                                IsInZoneC = true,
                                MinLength = minLength,
                                IsFrontOfColumn = true
                            };
                            latticeGirderArrangement.LatticeGirders.Add(frontGirder);
                        }
                        else if (k == 0 && frontX < -(edgeDistanceC - cu - girderWidth / 2.0) - columnDimensionX / 2.0 - 0.0001)
                        {
                            // Only the first front girder can move out to edge C, and only when it
                            // lies beyond that edge line. Girders beyond frontLimit but inside the
                            // edge line, and later girders, are simply dropped.
                            double edgeX = -(edgeDistanceC - cu - girderWidth / 2.0) - columnDimensionX / 2.0;
                            // The edge girder is kept only if it is at least 60 from the next
                            // front position (posX + 2 * spacing). This stops two girders from
                            // nearly touching.
                            if (posX + 2.0 * spacing - edgeX >= 60.0)
                            {
                                LatticeGirderFDBII edgeGirder = new LatticeGirderFDBII(new Vector2D(edgeX, -columnDimensionY / 2.0 - distanceToFaceOfColumn), new Vector2D(direktion), girderLength, h, model.LatticeGirder.UpperLoopOfDiagonals, model.LatticeGirder.DirectionOfLoad == EDirectionOfLoad.Compression)
                                {
                                    IsInZoneC = true,
                                    MinLength = minLength,
                                    IsFrontOfColumn = true
                                };
                                latticeGirderArrangement.LatticeGirders.Add(edgeGirder);
                            }
                        }
                    }
                    // Beside girders must at least cover edge E, the column depth and d_crit, less
                    // the bottom cover, rounded up by GirderLengthBesideOfColumn.
                    minLength = GirderLengthBesideOfColumn(edgeDistanceE + model.Slab.d_crit + columnDimensionY - cu);
                    double lastRightX = 0.0;
                    // DistanceBesideOfFirstGirder depends on the beside count i. The left loop
                    // restarts from the same value, so the inner girders sit symmetrically about
                    // the column.
                    posX = columnDimensionX / 2.0 + DistanceBesideOfFirstGirder(model, i);
                    for (int l = 0; l < i; l++)
                    {
                        // Length comes from the base class's
                        // BesidesGirderLength_withOut_JointPerpendicularToFDB at this X, but is
                        // never less than minLength.
                        girderLength = Math.Max(minLength, BesidesGirderLength_withOut_JointPerpendicularToFDB(posX, defaultJointWidth / 2.0, model.ls_req));
                        lastRightX = posX;
                        LatticeGirderFDBII rightGirder = new LatticeGirderFDBII(new Vector2D(posX, posY), new Vector2D(direktion), girderLength, h, model.LatticeGirder.UpperLoopOfDiagonals, false)
                        {
                            IsInZoneC = true,
                            MinLength = minLength
                        };
                        latticeGirderArrangement.LatticeGirders.Add(rightGirder);
                        if (l != 0)
                        {
                            posX += axisDistance;
                        }
                        else
                        {
                            // With one or two beside girders, the first step is half of d_crit.
                            // Otherwise every step, this one included, is axisDistance.
                            posX += i <= 2 ? 0.5 * model.Slab.d_crit : axisDistance;
                        }
                    }
                    double lastLeftX = 0.0;
                    posX = columnDimensionX / 2.0 + DistanceBesideOfFirstGirder(model, i);
                    for (int m = 0; m < i; m++)
                    {
                        girderLength = Math.Max(minLength, BesidesGirderLength_withOut_JointPerpendicularToFDB(posX, defaultJointWidth / 2.0, model.ls_req));
                        lastLeftX = posX;
                        // lastLeftX is recorded before this check, so after a break it holds the
                        // first rejected position, and the outer left loop continues from there.
                        if (lastLeftX - columnDimensionX / 2.0 > frontLimit)
                        {
                            break;
                        }
                        LatticeGirderFDBII leftGirder = new LatticeGirderFDBII(new Vector2D(-posX, posY), new Vector2D(direktion), girderLength, h, model.LatticeGirder.UpperLoopOfDiagonals, false)
                        {
                            IsInZoneC = true,
                            MinLength = minLength
                        };
                        latticeGirderArrangement.LatticeGirders.Add(leftGirder);
                        if (m != 0)
                        {
                            posX += axisDistance;
                        }
                        else
                        {
                            posX += i <= 2 ? 0.5 * model.Slab.d_crit : axisDistance;
                        }
                    }
                    // Outer girders beyond the inner group are spaced at 0.75 times d_crit.
                    spacing = 0.75 * model.Slab.d_crit;
                    bool isShortStep = false;
                    bool isLast = false;
                    // Keeps stepping right while another axisDistance step still lies within
                    // ls_req of the column face, and never stops before one girder has been
                    // flagged as last.
                    while (lastRightX + axisDistance - columnDimensionX / 2.0 <= model.ls_req || !isLast)
                    {
                        // If a full step would push the girder's quarter width past ls_req, the
                        // last girder is set to end exactly at ls_req, but at least axisDistance
                        // beyond the previous one. For example, with X/2 = 200, ls_req = 1000,
                        // girderWidth/4 = 25 and spacing = 150, a girder at 1100 leads to a last
                        // girder at 1175. That step of 75 counts as short, provided axisDistance
                        // is at most 75.
                        if (lastRightX + spacing + girderWidth / 4.0 - columnDimensionX / 2.0 > model.ls_req)
                        {
                            double previousX = lastRightX;
                            lastRightX = columnDimensionX / 2.0 + model.ls_req - girderWidth / 4.0;
                            isShortStep = lastRightX - previousX < spacing;
                            if (lastRightX - previousX < axisDistance)
                            {
                                lastRightX = previousX + axisDistance;
                            }
                            isLast = true;
                        }
                        else
                        {
                            lastRightX += spacing;
                        }
                        girderLength = BesidesGirderLength_withOut_JointPerpendicularToFDB(lastRightX, defaultJointWidth / 2.0, model.ls_req);
                        // A last step shorter than the regular spacing gets only minGirderLength,
                        // ignoring the computed length.
                        if (isShortStep)
                        {
                            girderLength = minGirderLength;
                        }
                        // Outer girders carry no MinLength or zone C flag. They are marked for
                        // central shortening, and the final one is marked outermost.
                        LatticeGirderFDBII outerRightGirder = new LatticeGirderFDBII(new Vector2D(lastRightX, posY), new Vector2D(direktion), girderLength, h, model.LatticeGirder.UpperLoopOfDiagonals, false)
                        {
                            IsShortenCentrally = true,
                            IsOutermostGirder = isLast
                        };
                        latticeGirderArrangement.LatticeGirders.Add(outerRightGirder);
                    }
                    isLast = false;
                    // Mirror of the right-hand loop for negative X, without the short-step rule.
                    while (lastLeftX + axisDistance - columnDimensionX / 2.0 <= model.ls_req || !isLast)
                    {
                        if (lastLeftX + spacing + girderWidth / 4.0 - columnDimensionX / 2.0 > model.ls_req)
                        {
                            double previousX = lastLeftX;
                            lastLeftX = columnDimensionX / 2.0 + model.ls_req - girderWidth / 4.0;
                            if (lastLeftX - previousX < axisDistance)
                            {
                                lastLeftX = previousX + axisDistance;
                            }
                            isLast = true;
                        }
                        else
                        {
                            lastLeftX += spacing;
                        }
                        girderLength = BesidesGirderLength_withOut_JointPerpendicularToFDB(lastLeftX, defaultJointWidth / 2.0, model.ls_req);
                        // Stops before placing a girder whose distance from the column face
                        // exceeds besideLimit, so edge C ends the left side early.
                        if (lastLeftX - columnDimensionX / 2.0 > besideLimit)
                        {
                            break;
                        }
                        LatticeGirderFDBII outerLeftGirder = new LatticeGirderFDBII(new Vector2D(-lastLeftX, posY), new Vector2D(direktion), girderLength, h, model.LatticeGirder.UpperLoopOfDiagonals, false)
                        {
                            IsShortenCentrally = true,
                            IsOutermostGirder = isLast
                        };
                        latticeGirderArrangement.LatticeGirders.Add(outerLeftGirder);
                    }
                    // The grading below works on list indices, so the girders must be in order of
                    // X.
                    latticeGirderArrangement.LatticeGirders = (
                        from n in latticeGirderArrangement.LatticeGirders
                        orderby n.BasePoint.X
                        select n).ToList<ILatticeGirder>();
                    // Grading shortens every second girder, counted outward from the centre
                    // girder. For example, with seven girders and the centre one at index 3 and x
                    // = 0, girders 4, 6, 2 and 0 are shortened.
                    if (IsGradingOfGirdersAllowed && latticeGirderArrangement.LatticeGirders.Count > 0)
                    {
                        // The centre girder is the first one at or right of offsetX0, with a
                        // tolerance of 0.999. If every girder is left of that line, the leftmost
                        // girder is used.
                        ILatticeGirder latticeGirder = (
                            from n in latticeGirderArrangement.LatticeGirders
                            where n.BasePoint.X >= -0.999 + offsetX0
                            select n).FirstOrDefault<ILatticeGirder>() ?? (from n in latticeGirderArrangement.LatticeGirders
                            orderby n.BasePoint.X
                            select n).FirstOrDefault<ILatticeGirder>();
                        int startIndex = latticeGirderArrangement.LatticeGirders.IndexOf(latticeGirder);
                        // If the centre girder is more than 10 right of offsetX0, it and its left
                        // neighbour both stay full length. In the seven-girder example, with the
                        // centre girder at x = 50 only girders 4, 6 and 1 are shortened.
                        int endIndex = (latticeGirder.BasePoint.X > 10.0 + offsetX0 ? startIndex - 1 : startIndex);
                        // A parallel joint on the centre line keeps the centre girder and both its
                        // neighbours full length. In the example, girders 5 and 1 are shortened.
                        if (model.LatticeGirder.JointParallelToFDB && latticeGirder.BasePoint.X <= 10.0 + offsetX0)
                        {
                            startIndex++;
                            endIndex = startIndex - 2;
                        }
                        for (int index = startIndex + 1; index < latticeGirderArrangement.LatticeGirders.Count; index += 2)
                        {
                            (latticeGirderArrangement.LatticeGirders[index] as LatticeGirderBase).Shorten();
                        }
                        for (int index = endIndex - 1; index >= 0; index -= 2)
                        {
                            (latticeGirderArrangement.LatticeGirders[index] as LatticeGirderBase).Shorten();
                        }
                    }
                }
            }
            // This flip covers only the axes of the build frame. BuildArrangementsParallelA
            // applies its own rotation afterwards.
            if (model.Column.PositionOfEdge != (EPositionOfEdge.Top | EPositionOfEdge.Left))
            {
                Matrix rotateScale = new Matrix();
                int scaleX = 1;
                int scaleY = 1;
                // These are flag tests, so a compound corner such as BottomRight flips both axes.
                // TopLeft (edge C at -x, edge E at +y) is the frame everything is built in.
                if (model.Column.PositionOfEdge == (model.Column.PositionOfEdge | EPositionOfEdge.Bottom))
                {
                    scaleY = -1;
                }
                if (model.Column.PositionOfEdge == (model.Column.PositionOfEdge | EPositionOfEdge.Right))
                {
                    scaleX = -1;
                }
                rotateScale.Scale(scaleX, scaleY);
                foreach (ILatticeGirderArrangement arrangement in Arrangements)
                {
                    foreach (ILatticeGirder girder in arrangement.LatticeGirders)
                    {
                        (girder as LatticeGirderBase).Transform(rotateScale);
                    }
                }
            }
        }

        /// <summary>
        /// Builds the arrangements for a joint running across the girders. The beside girders start
        /// at the joint face shifted by offsetY0 instead of at edge E. Where there is room, each
        /// beside girder is copied to the other side of the joint.
        /// </summary>
        private void BuildArrangementsParallelB_with_JointPerpendicularToFDB(ILatticeGirderArrangementStrategyModel model, double h)
        {
            direktion = new Vector2D(0.0, -1.0);
            var co = GetConcreteCoverTop_co(model);
            var cu = GetConcreteCoverBottom_cu(model);
            if (co != 0.0)
            {
                co = Math.Max(0.0, co - 20.0);
            }
            // Uses the same front and left-side limits against edge C as the layout without a
            // perpendicular joint.
            double frontLimit = Math.Min(model.Slab.d_crit * 1.125, edgeDistanceC - cu - girderWidth / 2.0);
            double besideLimit = Math.Min(model.ls_req, edgeDistanceC - cu - girderWidth / 4.0);
            for (int i = minGirdBesidesCount; i <= maxGirdBesidesCount; i++)
            {
                for (int j = minGirdFrontCount; j <= maxGirdFrontCount; j++)
                {
                    LatticeGirderArrangement latticeGirderArrangement = new LatticeGirderArrangement();
                    Arrangements.Add(latticeGirderArrangement);
                    double spacing = (2.0 * model.LatticeGirder.DistanceBesideColumn + columnDimensionX) / (j + 1);
                    double distanceToFaceOfColumn = Math.Min(model.LatticeGirder.DistanceToFaceOfColumn, 0.35 * model.Slab.d_crit);
                    double posX = -(columnDimensionX / 2.0 + model.LatticeGirder.DistanceBesideColumn);
                    double girderLength = GirderLengthFrontOfColumn(model.ls_req);
                    // Minimum front length, as in the other builder: enough to cover 1.125 times
                    // d_crit.
                    double frontMinLength = GirderLengthFrontOfColumn(model.Slab.d_crit * 1.125);
                    girderLength = Math.Max(girderLength, frontMinLength);
                    for (int k = 0; k < j; k++)
                    {
                        double frontX = posX + (k + 1) * spacing;
                        // Unlike the other builder, a lone front girder is not pulled onto the
                        // limit, and there is no tolerance. A girder just outside is dropped,
                        // unless it is the first one and qualifies as an edge girder.
                        if (frontX >= -frontLimit - columnDimensionX / 2.0)
                        {
                            LatticeGirderFDBII frontGirder = new LatticeGirderFDBII(new Vector2D(frontX, -columnDimensionY / 2.0 - distanceToFaceOfColumn), new Vector2D(direktion), girderLength, h, model.LatticeGirder.UpperLoopOfDiagonals, model.LatticeGirder.DirectionOfLoad == EDirectionOfLoad.Compression)
                            {
                                IsInZoneC = true,
                                MinLength = frontMinLength,
                                IsFrontOfColumn = true
                            };
                            latticeGirderArrangement.LatticeGirders.Add(frontGirder);
                        }
                        else if (k == 0 && frontX < -(edgeDistanceC - cu - girderWidth / 2.0) - columnDimensionX / 2.0 - 0.0001)
                        {
                            double edgeX = -(edgeDistanceC - cu - girderWidth / 2.0) - columnDimensionX / 2.0;
                            if (posX + 2.0 * spacing - edgeX >= 60.0)
                            {
                                LatticeGirderFDBII edgeGirder = new LatticeGirderFDBII(new Vector2D(edgeX, -columnDimensionY / 2.0 - distanceToFaceOfColumn), new Vector2D(direktion), girderLength, h, model.LatticeGirder.UpperLoopOfDiagonals, model.LatticeGirder.DirectionOfLoad == EDirectionOfLoad.Compression)
                                {
                                    IsInZoneC = true,
                                    MinLength = frontMinLength,
                                    IsFrontOfColumn = true
                                };
                                latticeGirderArrangement.LatticeGirders.Add(edgeGirder);
                            }
                        }
                    }
                    frontMinLength = GirderLengthBesideOfColumn(model.Slab.d_crit + (columnDimensionY - defaultJointWidth) / 2.0);
                    // Beside girders must reach d_crit beyond the half column depth outside the
                    // joint, adjusted by the joint offset.
                    double minLength = GirderLengthBesideOfColumn(model.Slab.d_crit + (columnDimensionY - defaultJointWidth) / 2.0 + offsetY0);
                    double lastRightX = 0.0;
                    // Each beside girder below starts at offsetY0 minus half the default joint
                    // width, which is the lower face of the joint. It runs down from there.
                    posX = columnDimensionX / 2.0 + DistanceBesideOfFirstGirder(model, i);
                    for (int l = 0; l < i; l++)
                    {
                        // The length helper is given the distance from the joint face, so a joint
                        // moved downwards shortens the required reach.
                        girderLength = Math.Max(minLength, BesidesGirderLength_with_JointPerpendicularToFDB(posX, defaultJointWidth / 2.0 - offsetY0, model.ls_req));
                        lastRightX = posX;
                        LatticeGirderFDBII rightGirder = new LatticeGirderFDBII(new Vector2D(posX, offsetY0 - defaultJointWidth / 2.0), new Vector2D(direktion), girderLength, h, model.LatticeGirder.UpperLoopOfDiagonals, false)
                        {
                            IsInZoneC = true,
                            MinLength = minLength
                        };
                        latticeGirderArrangement.LatticeGirders.Add(rightGirder);
                        if (l != 0)
                        {
                            posX += axisDistance;
                        }
                        else
                        {
                            posX += i <= 2 ? 0.5 * model.Slab.d_crit : axisDistance;
                        }
                    }
                    double lastLeftX = 0.0;
                    posX = columnDimensionX / 2.0 + DistanceBesideOfFirstGirder(model, i);
                    for (int m = 0; m < i; m++)
                    {
                        girderLength = Math.Max(minLength, BesidesGirderLength_with_JointPerpendicularToFDB(posX, defaultJointWidth / 2.0 - offsetY0, model.ls_req));
                        lastLeftX = posX;
                        if (lastLeftX - columnDimensionX / 2.0 > frontLimit)
                        {
                            break;
                        }
                        LatticeGirderFDBII leftGirder = new LatticeGirderFDBII(new Vector2D(-posX, offsetY0 - defaultJointWidth / 2.0), new Vector2D(direktion), girderLength, h, model.LatticeGirder.UpperLoopOfDiagonals, false)
                        {
                            IsInZoneC = true,
                            MinLength = minLength
                        };
                        latticeGirderArrangement.LatticeGirders.Add(leftGirder);
                        if (m != 0)
                        {
                            posX += axisDistance;
                        }
                        else
                        {
                            posX += i <= 2 ? 0.5 * model.Slab.d_crit : axisDistance;
                        }
                    }
                    // Outer girders use the same 0.75 times d_crit spacing as in the layout
                    // without the joint.
                    spacing = 0.75 * model.Slab.d_crit;
                    bool isShortStep = false;
                    bool isLast = false;
                    // When the joint is off centre by more than 1, outer girders must at least
                    // cover the strip between the joint and the column face, as a Zone D length.
                    // Otherwise the plain minimum applies.
                    if (Math.Abs(offsetY0) > 1.0)
                    {
                        minLength = GirderLengthBesideOfColumnZoneD((columnDimensionY - defaultJointWidth) / 2.0 + offsetY0);
                    }
                    else
                    {
                        minLength = this.minGirderLength;
                    }
                    while (lastRightX + axisDistance - columnDimensionX / 2.0 <= model.ls_req || !isLast)
                    {
                        if (lastRightX + spacing + girderWidth / 4.0 - columnDimensionX / 2.0 > model.ls_req)
                        {
                            double previousX = lastRightX;
                            lastRightX = columnDimensionX / 2.0 + model.ls_req - girderWidth / 4.0;
                            isShortStep = lastRightX - previousX < spacing;
                            if (lastRightX - previousX < axisDistance)
                            {
                                lastRightX = previousX + axisDistance;
                            }
                            isLast = true;
                        }
                        else
                        {
                            lastRightX += spacing;
                        }
                        girderLength = BesidesGirderLength_with_JointPerpendicularToFDB(lastRightX, defaultJointWidth / 2.0 - offsetY0, model.ls_req);
                        // The short last step falls back to minGirderLength only when offsetY0 is
                        // below 1. A joint shifted upward keeps the computed length.
                        if (isShortStep && offsetY0 < 1.0)
                        {
                            girderLength = minGirderLength;
                        }
                        // Unlike the other builder, outer girders here carry MinLength and are not
                        // marked for central shortening.
                        LatticeGirderFDBII outerRightGirder = new LatticeGirderFDBII(new Vector2D(lastRightX, offsetY0 - defaultJointWidth / 2.0), new Vector2D(direktion), girderLength, h, model.LatticeGirder.UpperLoopOfDiagonals, false)
                        {
                            MinLength = minLength,
                            IsOutermostGirder = isLast
                        };
                        latticeGirderArrangement.LatticeGirders.Add(outerRightGirder);
                    }
                    isLast = false;
                    while (lastLeftX + axisDistance - columnDimensionX / 2.0 <= model.ls_req || !isLast)
                    {
                        if (lastLeftX + spacing + girderWidth / 4.0 - columnDimensionX / 2.0 > model.ls_req)
                        {
                            double previousX = lastLeftX;
                            lastLeftX = columnDimensionX / 2.0 + model.ls_req - girderWidth / 4.0;
                            if (lastLeftX - previousX < axisDistance)
                            {
                                lastLeftX = previousX + axisDistance;
                            }
                            isLast = true;
                        }
                        else
                        {
                            lastLeftX += spacing;
                        }
                        girderLength = BesidesGirderLength_with_JointPerpendicularToFDB(lastLeftX, defaultJointWidth / 2.0 - offsetY0, model.ls_req);
                        if (lastLeftX - columnDimensionX / 2.0 > besideLimit)
                        {
                            break;
                        }
                        LatticeGirderFDBII outerLeftGirder = new LatticeGirderFDBII(new Vector2D(-lastLeftX, offsetY0 - defaultJointWidth / 2.0), new Vector2D(direktion), girderLength, h, model.LatticeGirder.UpperLoopOfDiagonals, false)
                        {
                            MinLength = minLength,
                            IsOutermostGirder = isLast
                        };
                        latticeGirderArrangement.LatticeGirders.Add(outerLeftGirder);
                    }
                    // Sorted before grading, for the same index-based reasons as in the other
                    // builder.
                    latticeGirderArrangement.LatticeGirders = (
                        from n in latticeGirderArrangement.LatticeGirders
                        orderby n.BasePoint.X
                        select n).ToList<ILatticeGirder>();
                    // Grading runs before the mirrored copies are added, so the copies are never
                    // counted in the alternating pattern.
                    if (IsGradingOfGirdersAllowed && latticeGirderArrangement.LatticeGirders.Count > 0)
                    {
                        ILatticeGirder latticeGirder = (
                            from n in latticeGirderArrangement.LatticeGirders
                            where n.BasePoint.X >= -0.999 + offsetX0
                            select n).FirstOrDefault<ILatticeGirder>() ?? (from n in latticeGirderArrangement.LatticeGirders
                            orderby n.BasePoint.X
                            select n).FirstOrDefault<ILatticeGirder>();
                        int startIndex = latticeGirderArrangement.LatticeGirders.IndexOf(latticeGirder);
                        int endIndex = (latticeGirder.BasePoint.X > 10.0 + offsetX0 ? startIndex - 1 : startIndex);
                        if (model.LatticeGirder.JointParallelToFDB && latticeGirder.BasePoint.X <= 10.0 + offsetX0)
                        {
                            startIndex++;
                            endIndex = startIndex - 2;
                        }
                        for (int index = startIndex + 1; index < latticeGirderArrangement.LatticeGirders.Count; index += 2)
                        {
                            (latticeGirderArrangement.LatticeGirders[index] as LatticeGirderBase).Shorten();
                        }
                        for (int index = endIndex - 1; index >= 0; index -= 2)
                        {
                            (latticeGirderArrangement.LatticeGirders[index] as LatticeGirderBase).Shorten();
                        }
                    }
                    // Room above the joint: from the joint's upper face (offsetY0 plus half the
                    // joint width) up to edge E, less the bottom cover.
                    double availableLength = this.columnDimensionY / 2.0 - offsetY0 - defaultJointWidth / 2.0 + edgeDistanceE - cu;
                    // Mirrored girders are added only if at least one girder of minGirderLength
                    // fits, with a tolerance of 0.001.
                    if (availableLength > minGirderLength - 0.001)
                    {
                        // The query is copied into a list first, because adding to LatticeGirders
                        // while enumerating it directly would make the foreach throw.
                        foreach (LatticeGirderFDBII sourceGirder in (
                            from n in latticeGirderArrangement.LatticeGirders.OfType<LatticeGirderFDBII>()
                            where !n.IsFrontOfColumn
                            select n).ToList<LatticeGirderFDBII>())
                        {
                            LatticeGirderFDBII mirroredGirder = sourceGirder.Clone<LatticeGirderFDBII>();
                            // Rotated by 180 about the girder's X on the joint's centre line
                            // offsetY0. The base point moves from the lower joint face to the
                            // upper one, and the girder then runs towards edge E.
                            mirroredGirder.RotateAt(180.0, new Vector2D(sourceGirder.BasePoint.X, offsetY0));
                            latticeGirderArrangement.LatticeGirders.Add(mirroredGirder);
                            if (mirroredGirder.Length > availableLength - 0.0001)
                            {
                                // A copy that does not fit is cut to whole steps of 200 within the
                                // room. For example, 730 of room gives a RoundDown count of 3, so
                                // the copy becomes 600 long, but never less than minGirderLength.
                                mirroredGirder.Length = Math.Max(minGirderLength, MathPlus.RoundDown<int>(availableLength / 200.0) * 200);
                            }
                        }
                    }
                    // Sorted again so that each mirrored copy sits next to its source in X order.
                    latticeGirderArrangement.LatticeGirders = (
                        from n in latticeGirderArrangement.LatticeGirders
                        orderby n.BasePoint.X
                        select n).ToList<ILatticeGirder>();
                }
            }
            // Flips X for Right corners and Y for Bottom corners by flag test, as in the other
            // builder. This undoes the offset negation made in BuildArrangements.
            if (model.Column.PositionOfEdge != (EPositionOfEdge.Top | EPositionOfEdge.Left))
            {
                Matrix rotateScale = new Matrix();
                int scaleX = 1;
                int scaleY = 1;
                if (model.Column.PositionOfEdge == (model.Column.PositionOfEdge | EPositionOfEdge.Bottom))
                {
                    scaleY = -1;
                }
                if (model.Column.PositionOfEdge == (model.Column.PositionOfEdge | EPositionOfEdge.Right))
                {
                    scaleX = -1;
                }
                rotateScale.Scale(scaleX, scaleY);
                foreach (ILatticeGirderArrangement arrangement in Arrangements)
                {
                    foreach (ILatticeGirder girder in arrangement.LatticeGirders)
                    {
                        (girder as LatticeGirderBase).Transform(rotateScale);
                    }
                }
            }
        }
    }
}
