/*
 * Builds candidate lattice girder arrangements around a column near two slab edges, which are
 * given by two edge flags. It makes one arrangement for each combination of beside-column and
 * front-of-column girder counts. InitializeCase and SetJointOffset fill the shared dimension and
 * joint-offset fields first. BuildArrangements then derives the girder height h, adjusts the
 * offsets for the corner and dispatches by girder direction. Every layout is computed with girders
 * pointing in -y and the corner at top-left, then mirrored into place, and reflected as well for
 * horizontal girders.
 */
using Pririra.Calculation.Contracts;
using Pririra.Contracts;
using SellaVia.Math;
using ProFi.Contracts;
using System;
using System.Drawing.Drawing2D;
using System.Linq;

namespace Pririra.Calculation.ETA
{
    /// <summary>
    /// "Gitterträgeranordnung nach Zeichnugn Nr. 218-212"
    /// Spalte am Stützenrand
    /// kompakte Stütze mit zentrischer Auflagerung des Trägers im Stützenbereich,
    /// hinter der Stütze kann Trägerende bzw. Trägeranfang je nach Lage im Auflagerungsbereich sein
    /// </summary>
    internal class LatticeGirderArrangementSimple075dStrategyCase4 : LatticeGirderArrangementSimple075dStrategyCaseBase
    {
        /// <summary>
        /// Edge distance e in the current frame; BuildArrangementsParallelA loads c into it for a
        /// while. The builders use it for the far start of the beside girders and for lengths
        /// toward that edge.
        /// </summary>
        protected double edgeDistanceE;
        /// <summary>
        /// Edge distance c in the current frame (e while ParallelA runs). It caps dCrit, the local
        /// ls_req and the corner girder position on the -x side.
        /// </summary>
        protected double edgeDistanceC;

        public LatticeGirderArrangementSimple075dStrategyCase4()
        {

        }

        /// <summary>
        /// Copies the column dimensions from the model into the shared fields in the frame used for
        /// vertical girders: b along y, a along x, with e and c as edge distances.
        /// BuildArrangementsParallelA swaps these for a while and afterwards restores exactly these
        /// values.
        /// </summary>
        protected override void InitializeCase(ILatticeGirderArrangementStrategyModel model)
        {
            edgeDistanceE = model.Column.e;
            edgeDistanceC = model.Column.c;
            columnDimensionY = model.Column.b;
            columnDimensionY1 = model.Column.b1;
            columnDimensionX = model.Column.a;
            columnDimensionX1 = model.Column.a1;

            // The front width is the column side the girders run against: b by default, a for
            // vertical girders. Any direction other than vertical keeps b.
            columnFrontWidth = columnDimensionY;
            if (model.LatticeGirder.Direction == ELatticeGirderDirection.Vertical)
            {
                columnFrontWidth = columnDimensionX;
            }
        }

        /// <summary>
        /// Shifts the joint centre away from the column centre by half of the free space between
        /// the column dimension (a1 or b1) and the joint width, toward the side the alignment
        /// names. Both offsets are reset first, so alignments other than the two named cases leave
        /// the offset at zero.
        /// </summary>
        protected override void SetJointOffset(ILatticeGirderArrangementStrategyModel model)
        {
            offsetX0 = 0;
            offsetY0 = 0;

            if (model.LatticeGirder.JointPerpendicularToFDB)
            {
                if (model.LatticeGirder.Direction == ELatticeGirderDirection.Horizontal)
                {
                    switch (model.LatticeGirder.JointHorizontalAlignment)
                    {
                        case EJointHorizontalAlignment.Left:
                            // Example: a1 = 400 and joint width 100 give (400 - 100) / 2 = 150, so
                            // a left-aligned joint sits at x = -150 and a right-aligned one at
                            // +150. A joint wider than a1 turns the sign around.
                            offsetX0 = -(columnDimensionX1 - model.LatticeGirder.JointWidth) / 2.0;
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
                            offsetY0 = (columnDimensionY1 - model.LatticeGirder.JointWidth) / 2.0;
                            break;
                        case EJointVerticalAlignment.Bottom:
                            offsetY0 = -(columnDimensionY1 - model.LatticeGirder.JointWidth) / 2.0;
                            break;
                    }
                }
            }

            // Parallel joints pair direction and axis the other way round from perpendicular ones:
            // vertical girders shift in x, horizontal ones in y. When both flags are set, this
            // block runs second and sets the other axis, so both offsets can be non-zero.
            if (model.LatticeGirder.JointParallelToFDB)
            {
                if (model.LatticeGirder.Direction == ELatticeGirderDirection.Vertical)
                {
                    switch (model.LatticeGirder.JointHorizontalAlignment)
                    {
                        case EJointHorizontalAlignment.Left:
                            offsetX0 = -(columnDimensionX1 - model.LatticeGirder.JointWidth) / 2.0;
                            break;
                        case EJointHorizontalAlignment.Right:
                            offsetX0 = (columnDimensionX1 - model.LatticeGirder.JointWidth) / 2.0;
                            break;
                    }
                }
                
                if (model.LatticeGirder.Direction == ELatticeGirderDirection.Horizontal)
                {
                    switch (model.LatticeGirder.JointVerticalAlignment)
                    {
                        case EJointVerticalAlignment.Top:
                            offsetY0 = (columnDimensionY1 - model.LatticeGirder.JointWidth) / 2.0;
                            break;
                        case EJointVerticalAlignment.Bottom:
                            offsetY0 = -(columnDimensionY1 - model.LatticeGirder.JointWidth) / 2.0;
                            break;
                    }
                }
            }
        }

        /// <summary>
        /// Length for a girder in front of the column. The required length ls minus
        /// girderDiagonalDistance is counted in 200 modules through MathPlus.RoundUp, one more
        /// module is added, and the result never falls below minGirderLength. Example: if ls -
        /// girderDiagonalDistance is 310, 310 / 200 = 1.55 rounds up to 2, and (2 + 1) * 200 gives
        /// 600.
        /// </summary>
        protected double GirderLengthFrontOfColumn(double ls)
        {
            return Math.Max(minGirderLength, (MathPlus.RoundUp<int>((ls - girderDiagonalDistance) / 200.0) + 1) * 200.0);
        }

        /// <summary>
        /// Same module rounding without subtracting the diagonal distance. Example: ls = 450 gives
        /// 450 / 200 = 2.25, rounded up to 3, plus one module, so 800 unless minGirderLength is
        /// larger.
        /// </summary>
        protected double GirderLengthBesideOfColumn(double ls)
        {
            return Math.Max(minGirderLength, (MathPlus.RoundUp<int>(ls / 200.0) + 1) * 200.0);
        }

        /// <summary>
        /// Variant without the extra module, used for the minimum length of girders toward the slab
        /// centre. Example: ls = 450 gives 3 * 200 = 600.
        /// </summary>
        protected double GirderLengthBesideOfColumnZoneD(double ls)
        {
            return Math.Max(minGirderLength, MathPlus.RoundUp<int>(ls / 200.0) * 200.0);
        }

        protected override void BuildArrangements(ILatticeGirderArrangementStrategyModel model)
        {
            // The offsets are saved because the corner negation below changes the shared fields.
            // They are written back at the end so that a later call starts from the values
            // SetJointOffset produced.
            double offsetX0Local = offsetX0;
            double offsetY0Local = offsetY0;

            // The other corners are built as the mirror of the top-left one. The joint offset is
            // negated here so that the mirror transform applied later puts the joint back on its
            // real side.
            if (model.Column.PositionOfEdge == (EPositionOfEdge.Top | EPositionOfEdge.Right))
            {
                offsetX0 = -offsetX0;
            }

            if (model.Column.PositionOfEdge == (EPositionOfEdge.Bottom | EPositionOfEdge.Left))
            {
                offsetY0 = - offsetY0;
            }

            // The bottom-right corner flips both axes, as a combination of the two single flips.
            if (model.Column.PositionOfEdge == (EPositionOfEdge.Bottom | EPositionOfEdge.Right))
            {
                offsetX0 = -offsetX0;
                offsetY0 = -offsetY0;
            }

            // Static girder height: slab thickness minus top and bottom cover, minus the amount by
            // which the transverse bar diameter exceeds 9 (nothing for 9 or less). The result is
            // passed to MathPlus.Round with precision -1 and midpoint away from zero. Example: 250
            // - 25 - 20 - (12 - 9) = 202 before rounding.
            double h = MathPlus.Round(model.Slab.h - model.Slab.co - model.Slab.cu - Math.Max(0.0, model.DiameterTransverseReinforcement - 9), -1, MidpointRounding.AwayFromZero);
            // Horizontal girders go through the A path, which reuses the B builders in a swapped
            // frame. Any other direction value builds nothing.
            switch (model.LatticeGirder.Direction)
            {
                case ELatticeGirderDirection.Horizontal:
                    BuildArrangementsParallelA(model, h);
                    break;
                case ELatticeGirderDirection.Vertical:
                    BuildArrangementsParallelB(model, h);
                    break;
            }

            // Without this restore the corner negation above would stay in the fields and be
            // applied again on the next build.
            offsetX0 = offsetX0Local;
            offsetY0 = offsetY0Local;
        }

        /// <summary>
        /// Builds layouts for horizontal girders by reusing the vertical (B) builders. It swaps a
        /// with b and e with c, rotates the joint offset into the swapped frame, builds, and then
        /// maps every girder back with a reflection. Fields and offsets are restored at the end, so
        /// callers do not see the swap.
        /// </summary>
        protected virtual void BuildArrangementsParallelA(ILatticeGirderArrangementStrategyModel model, double h)
        {
            // From here until the restore below, the x and y roles are exchanged. The B builders
            // read only these fields, so they lay out the horizontal case as if it were vertical.
            edgeDistanceE = model.Column.c;
            edgeDistanceC = model.Column.e;
            columnDimensionY = model.Column.a;
            columnDimensionY1 = model.Column.a1;
            columnDimensionX = model.Column.b;
            columnDimensionX1 = model.Column.b1;

            // The offset (x, y) becomes (y, -x). Example: (150, 0) becomes (0, -150).
            double offsetX0Local = offsetX0;
            offsetX0 = offsetY0;
            offsetY0 = -offsetX0Local;

            BuildArrangementsParallelB(model, h);

            // Drawing2D.Matrix prepends by default, so points are scaled first and rotated second:
            // (x, y) goes to (-x, y) and then to (-y, -x). The net map is a reflection across the
            // line y = -x, which turns the B direction (0, -1) into (1, 0). It is applied to every
            // girder of every arrangement held in Arrangements.
            Matrix mx = new Matrix();
            mx.Rotate(90);
            mx.Scale(-1, 1);  
            foreach (ILatticeGirderArrangement item in Arrangements)
            {
                foreach (ILatticeGirder girder in item.LatticeGirders)
                {
                    ((LatticeGirderBase)girder).Transform(mx);
                }
            }
            
            // The B builder has already mirrored for the edge position in its own frame. After the
            // rotation, the top-right and bottom-left corners need an extra point reflection so
            // that they land on the correct side.
            if (model.Column.PositionOfEdge != (EPositionOfEdge.Top | EPositionOfEdge.Left))
            {
                mx = new Matrix();
                int directionX = 1;
                int directionY = 1;
                // For the bottom-right corner the scale stays (1, 1), so that corner keeps the
                // result of the first reflection.
                if (model.Column.PositionOfEdge == (EPositionOfEdge.Top | EPositionOfEdge.Right) || model.Column.PositionOfEdge == (EPositionOfEdge.Bottom | EPositionOfEdge.Left))
                {
                    directionX = -1;
                    directionY = -1;
                }
                mx.Scale(directionX, directionY);

                foreach (ILatticeGirderArrangement item in Arrangements)
                {
                    foreach (ILatticeGirder girder in item.LatticeGirders)
                    {
                        ((LatticeGirderBase)girder).Transform(mx);
                    }
                }
            }

            // Restores the values InitializeCase set, undoing the swap at the top of this method.
            edgeDistanceE = model.Column.e;
            edgeDistanceC = model.Column.c;
            columnDimensionY = model.Column.b;
            columnDimensionY1 = model.Column.b1;
            columnDimensionX = model.Column.a;
            columnDimensionX1 = model.Column.a1;

            // This is the inverse of the earlier rotation: (x, y) becomes (-y, x). In the example,
            // (0, -150) returns to (150, 0). That holds because the B builders only read the
            // offsets.
            offsetX0Local = offsetX0;
            offsetX0 = -offsetY0;
            offsetY0 = offsetX0Local;
        }

        /// <summary>
        /// A joint perpendicular to the FDB gets its own layout, with beside girders starting at
        /// the joint. Otherwise, including a joint that is only parallel to the FDB, the beside
        /// girders start near the slab edge at distance e.
        /// </summary>
        protected virtual void BuildArrangementsParallelB(ILatticeGirderArrangementStrategyModel model, double h)
        {
            if (model.LatticeGirder.JointPerpendicularToFDB)
            {
                BuildArrangementsParallelB_with_JointPerpendicularToFDB(model, h);
            }
            else
            {
                BuildArrangementsParallelB_withOut_JointPerpendicularToFDB(model, h);
            }
        }

        /// <summary>
        /// Top cover used by the builders: the slab cover plus a fixed 20. In the layout without a
        /// perpendicular joint it sets how far from the e edge the beside girders start (countA).
        /// The method is virtual, so derived cases can change it.
        /// </summary>
        protected virtual double GetConcreteCoverTop_co(ILatticeGirderArrangementStrategyModel model)
        {
            return model.Slab.co + 20;
        }

        /// <summary>
        /// Bottom cover. It trims the edge-limited distances dCrit and ls_req and the lengths
        /// measured toward the slab edges.
        /// </summary>
        protected virtual double GetConcreteCoverBottom_cu(ILatticeGirderArrangementStrategyModel model)
        {
            return model.Slab.cu;
        }
        
        /// <summary>
        /// Layout for vertical girders (direction -y) when the joint is not perpendicular to the
        /// FDB. For each pair of counts it places front girders below the column and beside girders
        /// on both sides starting at y = countA. It then adds further girders outward toward
        /// ls_req, sorts by x and may grade lengths. Finally it mirrors all arrangements for the
        /// actual corner.
        /// </summary>
        private void BuildArrangementsParallelB_withOut_JointPerpendicularToFDB(ILatticeGirderArrangementStrategyModel model, double h)
        {
            // Every girder in this frame points in -y. The later mirror, and the reflection in the
            // A path, turn this into the real direction.
            direktion = new Vector2D(0, -1);

            double concreteCoverTop_co = GetConcreteCoverTop_co(model);
            double concreteCoverBottom_cu = GetConcreteCoverBottom_cu(model);
            
            // Zone limit beside the column: 1.125 d_crit, but never reaching past edge distance c
            // less bottom cover and half a girder width. Example: d_crit 200 gives 225; with c =
            // 180, cu = 20 and girderWidth 80 the edge term is 120, so dCrit = 120.
            double dCrit = Math.Min(model.Slab.d_crit * 1.125, edgeDistanceC - concreteCoverBottom_cu - girderWidth / 2);
            // Edge-clamped copy of the required length, using a quarter girder width. Only the
            // slab-centre loop on the -x side uses it; the other length checks use model.ls_req.
            double ls_req = Math.Min(model.ls_req, edgeDistanceC - concreteCoverBottom_cu - girderWidth / 4);

            // Every count combination in the two ranges adds one arrangement. Example: beside
            // counts 2 to 3 and front counts 1 to 2 give four arrangements.
            for (int countGirdersBeside = minGirdBesidesCount; countGirdersBeside <= maxGirdBesidesCount; countGirdersBeside++)
            {
                for (int countGirdersFront = minGirdFrontCount; countGirdersFront <= maxGirdFrontCount; countGirdersFront++)
                {
                    LatticeGirderArrangement arrangement = new LatticeGirderArrangement();
                    Arrangements.Add(arrangement);

                    // Front girders split the span from DistanceBesideColumn left of the column to
                    // the same distance right of it into count + 1 equal gaps. Example:
                    // columnDimensionX = 400, DistanceBesideColumn = 100 and two girders give 600
                    // / 3 = 200 with start -300. The girders then sit at -100 and +100.
                    double countDistance = (2 * model.LatticeGirder.DistanceBesideColumn + columnDimensionX) / (countGirdersFront + 1);
                    // The gap between the column face and the front girders is capped at 0.35
                    // d_crit.
                    double distanceToFaceOfColumn = Math.Min(model.LatticeGirder.DistanceToFaceOfColumn, 0.35 * model.Slab.d_crit); //udm (magic value)
                    double distance = -(columnDimensionX / 2 + model.LatticeGirder.DistanceBesideColumn);
                    // The y of the beside girders' base point is the column half-depth plus edge
                    // distance e, less the top cover. That puts it just inside the slab edge
                    // beyond the column, so these girders run in -y along the column's sides.
                    double countA = edgeDistanceE + (columnDimensionY / 2) - concreteCoverTop_co;

                    // Front girders must cover both ls_req and 1.125 d_crit. The d_crit length is
                    // also kept as their minimum (girderLength3).
                    double girderLength = GirderLengthFrontOfColumn(model.ls_req);
                    double girderLength3 = GirderLengthFrontOfColumn(model.Slab.d_crit * 1.125);
                    girderLength = Math.Max(girderLength, girderLength3);

                    // front of column
                    for (int c = 0; c < countGirdersFront; c++)
                    {
                        double distanceBecide = distance + (c + 1) * countDistance;
                        // A single front girder that would fall outside the zone limit is pulled
                        // onto the limit, rounded to 4 decimals. The 0.0001 tolerance in the next
                        // test lets this rounded value pass.
                        if (distanceBecide < -(dCrit + columnDimensionX / 2) && c == 0 && countGirdersFront == 1)
                        {
                            distanceBecide = Math.Round(-(dCrit + columnDimensionX / 2), 4);
                        }

                        // Girders inside the zone are placed just in front of the column face, at
                        // y = -(b/2 + distanceToFaceOfColumn). Girders outside it are dropped,
                        // except perhaps the first one, handled below.
                        if (distanceBecide >= -(dCrit + columnDimensionX / 2) - 0.0001)
                        {
                            //LatticeGirderFront
                            LatticeGirderFDBII girder = new LatticeGirderFDBII(
                                new Vector2D(distanceBecide, -((columnDimensionY / 2) + distanceToFaceOfColumn)),
                                new Vector2D(direktion),
                                girderLength,
                                h,
                                model.LatticeGirder.UpperLoopOfDiagonals,
                                model.LatticeGirder.DirectionOfLoad == EDirectionOfLoad.Compression);
                            girder.IsInZoneC = true;
                            girder.MinLength = girderLength3;
                            girder.IsFrontOfColumn = true;
                            arrangement.LatticeGirders.Add(girder);
                        }
                        else
                        {
                            //LatticeGirderFrontCorner
                            if (c == 0 && distanceBecide < -(edgeDistanceC - concreteCoverBottom_cu - girderWidth / 2) - columnDimensionX / 2 - 0.0001) // left corner or circumference (magic?)
                            {
                                double distanceToCrit = -(edgeDistanceC - concreteCoverBottom_cu - girderWidth / 2) - columnDimensionX / 2;
                                // The replacement is placed only if the next regular slot
                                // (distance + 2 countDistance) lies at least 60 to its right.
                                // Example: an edge line at -320 and a next slot at -250 give 70,
                                // so it is placed.
                                if (distance + 2 * countDistance - distanceToCrit >= 60) // remaining distance magic number
                                {
                                    LatticeGirderFDBII girder = new LatticeGirderFDBII(
                                        new Vector2D(distanceToCrit, -((columnDimensionY / 2) + distanceToFaceOfColumn)),
                                        new Vector2D(direktion),
                                        girderLength,
                                        h,
                                        model.LatticeGirder.UpperLoopOfDiagonals,
                                        model.LatticeGirder.DirectionOfLoad == EDirectionOfLoad.Compression);
                                    girder.IsInZoneC = true;
                                    girder.MinLength = girderLength3;
                                    girder.IsFrontOfColumn = true;
                                    arrangement.LatticeGirders.Add(girder);
                                }
                            }
                        }
                    }

                    // Minimum length for the beside girders: long enough to span from the e edge
                    // past the column depth plus d_crit, less bottom cover. It is counted in 200
                    // modules with an extra module.
                    girderLength3 = GirderLengthBesideOfColumn(edgeDistanceE + model.Slab.d_crit + columnDimensionY - concreteCoverBottom_cu);
                    double logistDistanceC = 0;
                    // The first beside girder keeps the gap from DistanceBesideOfFirstGirder,
                    // which depends on the beside count.
                    distance = (columnDimensionX / 2) + DistanceBesideOfFirstGirder(model, countGirdersBeside);

                    //beside of column left
                    for (int c = 0; c < countGirdersBeside; c++)
                    {
                        // Each beside girder gets the larger of the minimum above and the value
                        // BesidesGirderLength_withOut_JointPerpendicularToFDB returns for its
                        // position.
                        girderLength = Math.Max(girderLength3, BesidesGirderLength_withOut_JointPerpendicularToFDB(distance, defaultJointWidth / 2, model.ls_req)); // arrangement begins at the edge of column due edgeStrip magic
                        // logistDistanceC holds the last placed +x girder, and the slab-centre
                        // loop continues from it.
                        logistDistanceC = distance;

                        LatticeGirderFDBII girder = new LatticeGirderFDBII(
                             new Vector2D(distance, countA),
                             new Vector2D(direktion),
                             girderLength,
                             h,
                             model.LatticeGirder.UpperLoopOfDiagonals,
                             false);
                        girder.IsInZoneC = true;
                        girder.MinLength = GirderLengthBesideOfColumn(edgeDistanceE + model.Slab.d_crit + columnDimensionY - concreteCoverBottom_cu);
                        arrangement.LatticeGirders.Add(girder);

                        // Spacing: the second girder sits at a/2 + 0.75 d_crit, and each further
                        // one 0.375 d_crit beyond. Example: a = 400 and d_crit = 200 give 350,
                        // then 425, then 500.
                        if (c == 0)
                        {
                            distance = (columnDimensionX / 2) + (3.0 / 4.0) * model.Slab.d_crit; // magic; look dim chain "minimum distance howto from the original HFP-line...
                        }
                        else
                        {
                            distance = distance + (3.0 / 8.0) * model.Slab.d_crit; // magic;
                        }
                    }

                    double logistDistanceA = 0;
                    distance = (columnDimensionX / 2) + DistanceBesideOfFirstGirder(model, countGirdersBeside);

                    //beside of column right
                    for (int c = 0; c < countGirdersBeside; c++)
                    {
                        // The -x side follows the +x side but is bounded by the edge through
                        // dCrit. logistDistanceA is set before the test, so after a break it holds
                        // the rejected distance, and the slab-centre loop starts from there.
                        girderLength = Math.Max(girderLength3, BesidesGirderLength_withOut_JointPerpendicularToFDB(distance, defaultJointWidth / 2, model.ls_req));
                        logistDistanceA = distance;

                        // Once a girder's clear distance from the column face exceeds dCrit, no
                        // further -x beside girders are placed.
                        if (logistDistanceA - columnDimensionX / 2 <= dCrit)
                        {
                            LatticeGirderFDBII girder = new LatticeGirderFDBII(
                                 new Vector2D(-distance, countA),
                                 new Vector2D(direktion),
                                 girderLength,
                                 h,
                                 model.LatticeGirder.UpperLoopOfDiagonals,
                                 false);
                            girder.IsInZoneC = true;
                            girder.MinLength = GirderLengthBesideOfColumn(edgeDistanceE + model.Slab.d_crit + columnDimensionY - concreteCoverBottom_cu);
                            arrangement.LatticeGirders.Add(girder);
                        }
                        else
                        {
                            break;
                        }

                        if (c == 0)
                        {
                            distance = (columnDimensionX / 2) + (3.0 / 4.0) * model.Slab.d_crit; // magic; look dim chain "minimum distance howto from the original HFP-line...
                        }
                        else
                        {
                            distance = distance + (3.0 / 8.0) * model.Slab.d_crit; // magic;
                        }
                    }

                    // close to slab center
                    double offsetYPlus = (3.0 / 4.0) * model.Slab.d_crit; // magic

                    // The first step from the last beside girder toward the slab centre is 0.75
                    // d_crit, or 0.375 d_crit when three beside girders are used. Every later step
                    // is 0.75 d_crit, because the step is reset at the end of each iteration.
                    if (countGirdersBeside == 3)
                    {
                        offsetYPlus = (3.0 / 8.0) * model.Slab.d_crit; // magic
                    }

                    // Once isMinFlag is set, it stays set for the rest of this loop. isOutermost
                    // marks the step whose girder reaches beyond ls_req.
                    bool isMinFlag = false;
                    bool isOutermost = false;
                    // isOutermost starts false, so the loop runs at least once. It goes on while
                    // the next step plus axisDistance still lies within ls_req from the column
                    // face, or while no outermost girder has been placed.
                    while ((logistDistanceC + axisDistance - columnDimensionX / 2 <= model.ls_req) || !isOutermost)
                    {
                        // A step whose position plus a quarter girder width passes ls_req becomes
                        // the outermost girder. Example: with a/2 = 200, last girder at 350, step
                        // 150, ls_req 500 and girderWidth/4 = 20, the test gives 320 and then 470,
                        // both inside. The step after that gives 620, which is outermost.
                        if (logistDistanceC + offsetYPlus + girderWidth / 4 - columnDimensionX / 2 > model.ls_req)
                        {
                            logistDistanceC += offsetYPlus;
                            isMinFlag = true;
                            isOutermost = true;
                        }
                        else
                        {
                            logistDistanceC += offsetYPlus;
                        }

                        girderLength = BesidesGirderLength_withOut_JointPerpendicularToFDB(logistDistanceC, defaultJointWidth / 2, model.ls_req);
                        // The outermost girder, and any placed after it on this side, gets
                        // minGirderLength instead of the computed length.
                        if (isMinFlag)
                        {
                            girderLength = minGirderLength;
                        }

                        LatticeGirderFDBII girder = new LatticeGirderFDBII(
                                new Vector2D(logistDistanceC, countA),
                                new Vector2D(direktion),
                                girderLength,
                                h,
                                model.LatticeGirder.UpperLoopOfDiagonals,
                                false);
                        // Girders toward the slab centre are marked for central shortening and
                        // carry the outermost flag. The beside girders are marked as zone C
                        // instead.
                        girder.IsShortenCentrally = true;
                        girder.IsOutermostGirder = isOutermost;
                        arrangement.LatticeGirders.Add(girder);

                        offsetYPlus = (3.0 / 4.0) * model.Slab.d_crit; // magic
                    }

                    // close to slab center
                    offsetYPlus = (3.0 / 4.0) * model.Slab.d_crit; // magic

                    if (countGirdersBeside == 3)
                    {
                        offsetYPlus = (3.0 / 8.0) * model.Slab.d_crit; // magic
                    }

                    isOutermost = false;
                    // Same stepping on the -x side, without the minimum-length rule.
                    while ((logistDistanceA + axisDistance - columnDimensionX / 2 <= model.ls_req) || !isOutermost)
                    {
                        if (logistDistanceA + offsetYPlus + girderWidth / 4 - columnDimensionX / 2 > model.ls_req)
                        {
                            logistDistanceA += offsetYPlus;
                            isOutermost = true;
                        }
                        else
                        {
                            logistDistanceA += offsetYPlus;
                        }

                        // The edge-clamped ls_req applies here. A step that passes it ends the
                        // loop without placing a girder, even if no outermost girder has been
                        // placed yet.
                        if (logistDistanceA - columnDimensionX / 2 <= ls_req)
                        {
                            girderLength = BesidesGirderLength_withOut_JointPerpendicularToFDB(logistDistanceA, defaultJointWidth / 2, model.ls_req);

                            LatticeGirderFDBII girder = new LatticeGirderFDBII(
                                 new Vector2D(-logistDistanceA, countA),
                                 new Vector2D(direktion),
                                 girderLength,
                                 h,
                                 model.LatticeGirder.UpperLoopOfDiagonals,
                                 false);
                            girder.IsShortenCentrally = true;
                            girder.IsOutermostGirder = isOutermost;
                            arrangement.LatticeGirders.Add(girder);
                        }
                        else
                        {
                            break;
                        }

                        offsetYPlus = (3.0 / 4.0) * model.Slab.d_crit; // magic
                    }

                    //SortByBasePointX
                    arrangement.LatticeGirders = arrangement.LatticeGirders.OrderBy(n => n.BasePoint.X).ToList();

                    //grade
                    if (IsGradingOfGirdersAllowed && arrangement.LatticeGirders.Count > 0)
                    {
                        // Grading shortens every second girder, counted outward from the joint.
                        // The list is sorted by x, so this finds the first girder at or right of
                        // the joint offset, with a tolerance of 0.999. When all girders lie left
                        // of it, the leftmost one is used.
                        ILatticeGirder node = arrangement.LatticeGirders.Where<ILatticeGirder>(n => n.BasePoint.X >= -0.999 + offsetX0).FirstOrDefault(); // magic number is endStrip

                        if (node == null)
                        {
                            node = arrangement.LatticeGirders.OrderBy(n => n.BasePoint.X).FirstOrDefault();
                        }

                        int indexInner = arrangement.LatticeGirders.IndexOf(node);
                        int indexOuter;

                        // A node more than 10 right of the joint means the joint lies between it
                        // and its left neighbour, so both keep full length. Example: a node at
                        // index 3 shortens indices 4, 6, and so on, plus index 1.
                        if (node.BasePoint.X > 10 + offsetX0)
                        {
                            indexOuter = indexInner - 1;
                        }
                        else
                        {
                            // A node on the joint keeps full length and both its neighbours are
                            // shortened. Example: a node at index 3 shortens 4, 6, and so on, plus
                            // 2 and 0.
                            indexOuter = indexInner;
                        }

                        // With a parallel joint, a node on the joint and both its neighbours stay
                        // long. Example: a node at index 3 gives inner 4 and outer 2, so 5, 7, and
                        // so on, plus 1, are shortened.
                        if (model.LatticeGirder.JointParallelToFDB && node.BasePoint.X <= 10 + offsetX0)
                        {
                            indexInner = indexInner + 1;
                            indexOuter = indexInner - 2;
                        }

                        // Steps of 2 alternate long and short girders. The loops stop at the list
                        // ends, so a node at either end shortens only one side.
                        for (int i = indexInner + 1; i < arrangement.LatticeGirders.Count; i += 2)
                        {
                            (arrangement.LatticeGirders[i] as LatticeGirderBase).Shorten();
                        }

                        for (int i = indexOuter - 1; i >= 0;  i -= 2)
                        {
                            (arrangement.LatticeGirders[i] as LatticeGirderBase).Shorten();
                        }
                    }
                }
            }

            // The layout is built for the top-left corner. Positions with the bottom or right
            // flag are mirrored in y or x respectively, and the top-left corner is left as built.
            if (model.Column.PositionOfEdge != (EPositionOfEdge.Top | EPositionOfEdge.Left))
            {
                Matrix mx = new Matrix();
                int directionX = 1;
                int directionY = 1;
                if (model.Column.PositionOfEdge.HasFlag(EPositionOfEdge.Bottom))
                {
                    directionY = -1;
                }
                if (model.Column.PositionOfEdge.HasFlag(EPositionOfEdge.Right))
                {
                    directionX = -1;
                }
                mx.Scale(directionX, directionY);

                // The mirror runs over every arrangement held in Arrangements.
                foreach (ILatticeGirderArrangement item in Arrangements)
                {
                    foreach (ILatticeGirder girder in item.LatticeGirders)
                    {
                        ((LatticeGirderBase)girder).Transform(mx);
                    }
                }
            }
        }

        /// <summary>
        /// Layout for vertical girders when the joint is perpendicular to the FDB. Beside and
        /// slab-centre girders start at the joint edge y = offsetY0 - defaultJointWidth/2 instead
        /// of the slab edge, and their minimum lengths follow the joint offset. After grading, the
        /// non-front girders are copied across the joint toward the e edge.
        /// </summary>
        private void BuildArrangementsParallelB_with_JointPerpendicularToFDB(ILatticeGirderArrangementStrategyModel model, double h)
        {
            direktion = new Vector2D(0, -1);
            double concreteCoverTop_co = GetConcreteCoverTop_co(model);
            double concreteCoverBottom_cu = GetConcreteCoverBottom_cu(model);

            if (concreteCoverTop_co != 0)
            {
                concreteCoverTop_co = Math.Max(0, concreteCoverTop_co - 20);
            }

            // Same edge-clamped zone limit and required length as in the other builder.
            double dCrit = Math.Min(model.Slab.d_crit * 1.125, edgeDistanceC - concreteCoverBottom_cu - girderWidth / 2);
            double ls_req = Math.Min(model.ls_req, edgeDistanceC - concreteCoverBottom_cu - girderWidth / 4);

            for (int countGirdersBeside = minGirdBesidesCount; countGirdersBeside <= maxGirdBesidesCount; countGirdersBeside++)
            {
                for (int countGirdersFront = minGirdFrontCount; countGirdersFront <= maxGirdFrontCount; countGirdersFront++)
                {
                    LatticeGirderArrangement arrangement = new LatticeGirderArrangement();
                    Arrangements.Add(arrangement);

                    double countDistance = (2 * model.LatticeGirder.DistanceBesideColumn + columnDimensionX) / (countGirdersFront + 1);
                    double distanceToFaceOfColumn = Math.Min(model.LatticeGirder.DistanceToFaceOfColumn, 0.35 * model.Slab.d_crit); //udm (magic value)
                    double distance = -(columnDimensionX / 2 + model.LatticeGirder.DistanceBesideColumn);

                    double girderLength = GirderLengthFrontOfColumn(model.ls_req);
                    double girderLength3 = GirderLengthFrontOfColumn(model.Slab.d_crit * 1.125);
                    girderLength = Math.Max(girderLength, girderLength3);

                    // front of column
                    for (int c = 0; c < countGirdersFront; c++)
                    {
                        double distanceBecide = distance + (c + 1) * countDistance;
                        // Unlike the other builder, a single girder outside the zone is not pulled
                        // onto the limit, and the test has no tolerance. Such a girder is kept
                        // only through the corner rule below.
                        if (distanceBecide >= -(dCrit + columnDimensionX / 2))
                        {
                            //LatticeGirderFront
                            LatticeGirderFDBII girder = new LatticeGirderFDBII(
                                new Vector2D(distanceBecide, -((columnDimensionY / 2) + distanceToFaceOfColumn)),
                                new Vector2D(direktion),
                                girderLength,
                                h,
                                model.LatticeGirder.UpperLoopOfDiagonals,
                                model.LatticeGirder.DirectionOfLoad == EDirectionOfLoad.Compression);
                            girder.IsInZoneC = true;
                            girder.MinLength = girderLength3;
                            girder.IsFrontOfColumn = true;
                            arrangement.LatticeGirders.Add(girder);
                        }
                        else
                        {
                            //LatticeGirderFrontCorner
                            if (c == 0 && distanceBecide < -(edgeDistanceC - concreteCoverBottom_cu - girderWidth / 2) - columnDimensionX / 2 - 0.0001) // left corner or circumference (magic?)
                            {
                                double distanceToCrit = -(edgeDistanceC - concreteCoverBottom_cu - girderWidth / 2) - columnDimensionX / 2;
                                if (distance + 2 * countDistance - distanceToCrit >= 60) // remaining distance magic number
                                {
                                    LatticeGirderFDBII girder = new LatticeGirderFDBII(
                                        new Vector2D(distanceToCrit, -((columnDimensionY / 2) + distanceToFaceOfColumn)),
                                        new Vector2D(direktion),
                                        girderLength,
                                        h,
                                        model.LatticeGirder.UpperLoopOfDiagonals,
                                        model.LatticeGirder.DirectionOfLoad == EDirectionOfLoad.Compression);
                                    girder.IsInZoneC = true;
                                    girder.MinLength = girderLength3;
                                    girder.IsFrontOfColumn = true;
                                    arrangement.LatticeGirders.Add(girder);
                                }
                            }
                        }
                    }

                    // Minimum length for beside girders: d_crit plus (b - joint width)/2 plus
                    // offsetY0, in 200 modules with an extra module. Example: b = 400, joint 100,
                    // offsetY0 = 0 and d_crit = 200 give 350, which rounds to 2 modules, so (2 +
                    // 1) * 200 = 600.
                    double girderLength5 = GirderLengthBesideOfColumn(model.Slab.d_crit + (columnDimensionY - defaultJointWidth) / 2 + offsetY0); // half a lattice girder width correction and a shift for change

                    double logistDistanceC = 0;
                    distance = (columnDimensionX / 2) + DistanceBesideOfFirstGirder(model, countGirdersBeside);


                    //beside of column left
                    for (int c = 0; c < countGirdersBeside; c++)
                    {
                        // The joint half-width is reduced by offsetY0 before it goes to the length
                        // helper, so the length follows the joint's shifted position.
                        girderLength = Math.Max(girderLength5, BesidesGirderLength_with_JointPerpendicularToFDB(distance, defaultJointWidth / 2 - offsetY0, model.ls_req));

                        logistDistanceC = distance;

                        // The base point is on the joint's lower edge, and the girders run in -y
                        // from there past the column.
                        LatticeGirderFDBII girder = new LatticeGirderFDBII(
                             new Vector2D(distance, offsetY0 - defaultJointWidth / 2),
                             new Vector2D(direktion),
                             girderLength,
                             h,
                             model.LatticeGirder.UpperLoopOfDiagonals,
                             false);
                        girder.IsInZoneC = true;
                        girder.MinLength = girderLength5;
                        arrangement.LatticeGirders.Add(girder);

                        if (c == 0)
                        {
                            distance = (columnDimensionX / 2) + (3.0 / 4.0) * model.Slab.d_crit; // magic; look dim chain "minimum distance howto from the original HFP-line...
                        }
                        else
                        {
                            distance = distance + (3.0 / 8.0) * model.Slab.d_crit; // magic;
                        }
                    }

                    double logistDistanceA = 0;
                    distance = (columnDimensionX / 2) + DistanceBesideOfFirstGirder(model, countGirdersBeside);

                    //beside of column right
                    for (int c = 0; c < countGirdersBeside; c++)
                    {
                        girderLength = Math.Max(girderLength5, BesidesGirderLength_with_JointPerpendicularToFDB(distance, defaultJointWidth / 2 - offsetY0, model.ls_req));

                        logistDistanceA = distance;

                        if (logistDistanceA - columnDimensionX / 2 <= dCrit)
                        {
                            LatticeGirderFDBII girder = new LatticeGirderFDBII(
                                 new Vector2D(-distance, offsetY0 - defaultJointWidth / 2),
                                 new Vector2D(direktion),
                                 girderLength,
                                 h,
                                 model.LatticeGirder.UpperLoopOfDiagonals,
                                 false);
                            girder.IsInZoneC = true;
                            girder.MinLength = girderLength5;
                            arrangement.LatticeGirders.Add(girder);
                        }
                        else
                        {
                            break;
                        }

                        if (c == 0)
                        {
                            distance = (columnDimensionX / 2) + (3.0 / 4.0) * model.Slab.d_crit; // magic; look dim chain "minimum distance howto from the original HFP-line...
                        }
                        else
                        {
                            distance = distance + (3.0 / 8.0) * model.Slab.d_crit; // magic;
                        }
                    }

                    // close to slab center
                    double offsetYPlus = (3.0 / 4.0) * model.Slab.d_crit; // magic

                    if (countGirdersBeside == 3)
                    {
                        offsetYPlus = (3.0 / 8.0) * model.Slab.d_crit; // magic
                    }

                    bool isOutermost = false;

                    // Slab-centre girders get a zone D minimum only when the joint is more than 1
                    // off centre; otherwise they get the plain minimum. Example: b = 400, joint
                    // 100 and offsetY0 = 150 give 300, which rounds up to 2 modules, so 400.
                    if (Math.Abs(offsetY0) > 1)
                    {
                        girderLength5 = GirderLengthBesideOfColumnZoneD((columnDimensionY - defaultJointWidth) / 2 + offsetY0);
                    }
                    else
                    {
                        girderLength5 = minGirderLength;
                    }

                    // Same stepping as in the other builder, but without the minimum-length switch
                    // and without central shortening. Each of these girders carries the zone D
                    // minimum.
                    while ((logistDistanceC + axisDistance - columnDimensionX / 2 <= model.ls_req) || !isOutermost)
                    {
                        if (logistDistanceC + offsetYPlus + girderWidth / 4 - columnDimensionX / 2 > model.ls_req)
                        {
                            logistDistanceC += offsetYPlus;
                            isOutermost = true;
                        }
                        else
                        {
                            logistDistanceC += offsetYPlus;
                        }

                        girderLength = BesidesGirderLength_with_JointPerpendicularToFDB(logistDistanceC, defaultJointWidth / 2 - offsetY0, model.ls_req);

                        LatticeGirderFDBII girder = new LatticeGirderFDBII(
                                new Vector2D(logistDistanceC, offsetY0 - defaultJointWidth / 2),
                                new Vector2D(direktion),
                                girderLength,
                                h,
                                model.LatticeGirder.UpperLoopOfDiagonals,
                                false);
                        girder.MinLength = girderLength5;
                        girder.IsOutermostGirder = isOutermost;
                        arrangement.LatticeGirders.Add(girder);

                        offsetYPlus = (3.0 / 4.0) * model.Slab.d_crit; // magic
                    }

                    // close to slab center
                    offsetYPlus = (3.0 / 4.0) * model.Slab.d_crit; // magic

                    if (countGirdersBeside == 3)
                    {
                        offsetYPlus = (3.0 / 8.0) * model.Slab.d_crit; // magic
                    }

                    isOutermost = false;
                    while ((logistDistanceA + axisDistance - columnDimensionX / 2 <= model.ls_req) || !isOutermost)
                    {
                        if (logistDistanceA + offsetYPlus + girderWidth / 4 - columnDimensionX / 2 > model.ls_req)
                        {
                            logistDistanceA += offsetYPlus;
                            isOutermost = true;
                        }
                        else
                        {
                            logistDistanceA += offsetYPlus;
                        }

                        girderLength = BesidesGirderLength_with_JointPerpendicularToFDB(logistDistanceA, defaultJointWidth / 2 - offsetY0, model.ls_req);

                        // The edge-clamped ls_req ends this side as in the other builder. The
                        // length computed just above is discarded when the loop breaks.
                        if (logistDistanceA - columnDimensionX / 2 <= ls_req)
                        {
                            LatticeGirderFDBII girder = new LatticeGirderFDBII(
                                 new Vector2D(-logistDistanceA, offsetY0 - defaultJointWidth / 2),
                                 new Vector2D(direktion),
                                 girderLength,
                                 h,
                                 model.LatticeGirder.UpperLoopOfDiagonals,
                                 false);
                            girder.MinLength = girderLength5;
                            girder.IsOutermostGirder = isOutermost;
                            arrangement.LatticeGirders.Add(girder);
                        }
                        else
                        {
                            break;
                        }

                        offsetYPlus = (3.0 / 4.0) * model.Slab.d_crit; // magic
                    }

                    //SortByBasePointX
                    arrangement.LatticeGirders = arrangement.LatticeGirders.OrderBy(n => n.BasePoint.X).ToList();

                    //grade
                    if (IsGradingOfGirdersAllowed && arrangement.LatticeGirders.Count > 0)
                    {
                        // Grading works as in the other builder and runs before the copies across
                        // the joint are added.
                        ILatticeGirder node = arrangement.LatticeGirders.Where<ILatticeGirder>(n => n.BasePoint.X >= -0.999 + offsetX0).FirstOrDefault(); // magic number is endStrip

                        if (node == null)
                        {
                            node = arrangement.LatticeGirders.OrderBy(n => n.BasePoint.X).FirstOrDefault();
                        }

                        int indexInner = arrangement.LatticeGirders.IndexOf(node);
                        int indexOuter;

                        if (node.BasePoint.X > 10 + offsetX0)
                        {
                            indexOuter = indexInner - 1;
                        }
                        else
                        {
                            indexOuter = indexInner;
                        }

                        if (model.LatticeGirder.JointParallelToFDB && node.BasePoint.X <= 10 + offsetX0)
                        {
                            indexInner = indexInner + 1;
                            indexOuter = indexInner - 2;
                        }

                        for (int i = indexInner + 1; i < arrangement.LatticeGirders.Count; i += 2)
                        {
                            (arrangement.LatticeGirders[i] as LatticeGirderBase).Shorten();
                        }

                        for (int i = indexOuter - 1; i >= 0; i -= 2)
                        {
                            (arrangement.LatticeGirders[i] as LatticeGirderBase).Shorten();
                        }
                    }

                    // Room on the far side of the joint: from its upper edge, offsetY0 + joint
                    // width/2, to the e edge beyond the column, less bottom cover. Example: b =
                    // 400, offsetY0 = 0, joint 100, e = 500 and cu = 20 give 200 - 50 + 500 - 20 =
                    // 630.
                    double parallelout = columnDimensionY / 2 - offsetY0 - defaultJointWidth / 2 + edgeDistanceE - concreteCoverBottom_cu;

                    //Parallel FDB
                    if (parallelout > minGirderLength - 0.001)
                    {
                        // ToList takes a snapshot, so the copies can be added to the same list
                        // during the loop. Front girders are not copied.
                        foreach (LatticeGirderFDBII item in arrangement.LatticeGirders.OfType<LatticeGirderFDBII>().Where(n => !n.IsFrontOfColumn).ToList())
                        {
                            LatticeGirderFDBII item2 = item.Clone<LatticeGirderFDBII>();
                            // A half-turn about (x, offsetY0) sends a point at offsetY0 - width/2
                            // to offsetY0 + width/2 and turns the direction to +y. The copy
                            // therefore starts at the joint's other edge and runs toward the e
                            // edge.
                            item2.RotateAt(180, new Vector2D(item.BasePoint.X, offsetY0));
                            arrangement.LatticeGirders.Add(item2);
                            // Copies longer than the room are cut to whole 200 modules, rounded
                            // down, but not below minGirderLength. Example: parallelout 630 gives
                            // 3 * 200 = 600.
                            if (item2.Length > parallelout - 0.0001)
                            {
                                item2.Length = Math.Max(minGirderLength, MathPlus.RoundDown<int>(parallelout / 200) * 200);
                            }
                        }
                    }

                    // Sorted again because the copies were added at the end of the list.
                    arrangement.LatticeGirders = arrangement.LatticeGirders.OrderBy(n => n.BasePoint.X).ToList();
                }
            }

            // Same corner mirror as at the end of the other builder: the bottom flag negates y,
            // the right flag negates x, and top-left is left as built.
            if (model.Column.PositionOfEdge != (EPositionOfEdge.Top | EPositionOfEdge.Left))
            {
                Matrix mx = new Matrix();
                int directionX = 1;
                int directionY = 1;
                if (model.Column.PositionOfEdge.HasFlag(EPositionOfEdge.Bottom))
                {
                    directionY = -1;
                }
                if (model.Column.PositionOfEdge.HasFlag(EPositionOfEdge.Right))
                {
                    directionX = -1;
                }
                mx.Scale(directionX, directionY);

                foreach (ILatticeGirderArrangement item in Arrangements)
                {
                    foreach (ILatticeGirder girder in item.LatticeGirders)
                    {
                        ((LatticeGirderBase)girder).Transform(mx);
                    }
                }
            }
        }
    }
}
