/*
 * Builds the candidate lattice-girder layouts that a strategy plug-in offers for an edge column.
 * InitializeCase copies the column's dimensions into inherited fields. SetJointOffset turns the
 * joint alignment into an X or Y offset. BuildArrangements then fills one LatticeGirderArrangement
 * for each pair of beside-count and front-count in the inherited min/max ranges, choosing the
 * horizontal builder or one of two vertical builders. Dimensions, offsets and direktion are
 * instance fields shared by all these methods, so the build reads whatever the two set-up methods
 * last stored. For bottom and right edge positions the offsets are negated during the build, and
 * every finished girder is turned 180 degrees about a default Vector2D.
 */
namespace Pririra.Calculation.ETA
{
    using System;
    using System.ComponentModel.Composition;
    using System.Linq;

    using Pririra.Calculation.Contracts;
    using Pririra.Contracts;
    using ProFi.Contracts;
    using static SellaVia.Math.MathPlus;
    using SellaVia.Math;

    /// <summary>
    /// Arrangement strategy exported as an ILatticeGirderArrangementStrategy under the metadata
    /// name below. All geometry comes from inherited fields and the model passed to each override.
    /// </summary>
    [StrategyExport(typeof(ILatticeGirderArrangementStrategy))]
    [StrategyMetadata(Name = "LatticeGirderArrangementSimple075d_Case2")]
    internal class LatticeGirderArrangementSimple075dStrategyCase2 : LatticeGirderArrangementSimple075dStrategyCaseBase
    {
        public LatticeGirderArrangementSimple075dStrategyCase2()
        {
        }

        /// <summary>
        /// Copies the column's e, b, b1, a and a1 into the shared fields. Every later length and
        /// position in this class reads these fields, not the model.
        /// </summary>
        protected override void InitializeCase(ILatticeGirderArrangementStrategyModel model)
        {
            edgeDistance = model.Column.e;
            columnDimensionY = model.Column.b;
            columnDimensionY1 = model.Column.b1;
            columnDimensionX = model.Column.a;
            columnDimensionX1 = model.Column.a1;

            // The column width the front girders face. It is b for horizontal girders and a for
            // vertical ones; any other direction value keeps b.
            columnFrontWidth = columnDimensionY;
            if (model.LatticeGirder.Direction == ELatticeGirderDirection.Vertical)
            {
                columnFrontWidth = columnDimensionX;
            }
        }

        /// <summary>
        /// Sets offsetX0 and offsetY0 from the joint flags, the girder direction and the alignment.
        /// An offset is half the gap between the reduced column dimension and the joint width,
        /// signed by side.
        /// </summary>
        protected override void SetJointOffset(ILatticeGirderArrangementStrategyModel model)
        {
            // Both offsets start at zero, so an alignment other than the two handled cases, or
            // both flags false, leaves the joint centred.
            offsetX0 = 0;
            offsetY0 = 0;

            // For a joint perpendicular to the FDB, horizontal girders shift along X and vertical
            // girders shift along Y.
            if (model.LatticeGirder.JointPerpendicularToFDB)
            {
                if (model.LatticeGirder.Direction == ELatticeGirderDirection.Horizontal)
                {
                    switch (model.LatticeGirder.JointHorizontalAlignment)
                    {
                        case EJointHorizontalAlignment.Left:
                            // Example: a1 = 400 and JointWidth = 100 give (400 - 100) / 2 = 150,
                            // so Left yields -150 and Right yields +150.
                            offsetX0 = -(columnDimensionX1 - model.LatticeGirder.JointWidth) / 2;
                            break;

                        case EJointHorizontalAlignment.Right:
                            offsetX0 = (columnDimensionX1 - model.LatticeGirder.JointWidth) / 2;
                            break;
                    }
                }

                if (model.LatticeGirder.Direction == ELatticeGirderDirection.Vertical)
                {
                    switch (model.LatticeGirder.JointVerticalAlignment)
                    {
                        case EJointVerticalAlignment.Top:
                            // Top is positive Y and Bottom is negative, the same half-gap rule
                            // applied to b1.
                            offsetY0 = (columnDimensionY1 - model.LatticeGirder.JointWidth) / 2;
                            break;

                        case EJointVerticalAlignment.Bottom:
                            offsetY0 = -(columnDimensionY1 - model.LatticeGirder.JointWidth) / 2;
                            break;
                    }
                }
            }

            // A parallel joint swaps the axes: vertical girders shift along X and horizontal ones
            // along Y. For a given direction the two branches write different offsets, so when
            // both flags are set each offset is written at most once.
            if (model.LatticeGirder.JointParallelToFDB)
            {
                if (model.LatticeGirder.Direction == ELatticeGirderDirection.Vertical)
                {
                    switch (model.LatticeGirder.JointHorizontalAlignment)
                    {
                        case EJointHorizontalAlignment.Left:
                            offsetX0 = -(columnDimensionX1 - model.LatticeGirder.JointWidth) / 2;
                            break;

                        case EJointHorizontalAlignment.Right:
                            offsetX0 = (columnDimensionX1 - model.LatticeGirder.JointWidth) / 2;
                            break;
                    }
                }

                if (model.LatticeGirder.Direction == ELatticeGirderDirection.Horizontal)
                {
                    switch (model.LatticeGirder.JointVerticalAlignment)
                    {
                        case EJointVerticalAlignment.Top:
                            offsetY0 = (columnDimensionY1 - model.LatticeGirder.JointWidth) / 2;
                            break;

                        case EJointVerticalAlignment.Bottom:
                            offsetY0 = -(columnDimensionY1 - model.LatticeGirder.JointWidth) / 2;
                            break;
                    }
                }
            }
        }

        /// <summary>
        /// Length of a girder in front of the column, in 200 steps. girderDiagonalDistance is taken
        /// off ls, the quotient goes through RoundUp&lt;int&gt;, one extra step is added, and the
        /// result never drops below minGirderLength. Example, taking RoundUp as the next whole
        /// number and a diagonal distance of 200: ls = 500 gives 300 / 200 = 1.5, then 2, then 3,
        /// so 600.
        /// </summary>
        protected double GirderLengthFrontOfColumn(double ls)
        {
            double rv;

            rv = Math.Max(minGirderLength, (RoundUp<int>(((ls - girderDiagonalDistance) / 200.0)) + 1) * 200);
            return rv;
        }

        /// <summary>
        /// Same 200-step rule for girders beside the column, without the diagonal deduction.
        /// Example: ls = 450 gives 2.25, then 3, plus 1, so 800 if that exceeds minGirderLength.
        /// </summary>
        protected double GirderLengthBesideOfColumn(double ls)
        {
            double rv;

            rv = Math.Max(minGirderLength, (RoundUp<int>((ls / 200.0)) + 1) * 200);
            return rv;
        }

        /// <summary>
        /// Zone D variant with no extra step. Example: ls = 250 gives 1.25, then 2, so 400 before
        /// the minGirderLength floor.
        /// </summary>
        protected double GirderLengthBesideOfColumnZoneD(double ls)
        {
            return Math.Max(minGirderLength, (RoundUp<int>(ls / 200.0)) * 200);
        }

        protected override void BuildArrangements(ILatticeGirderArrangementStrategyModel model)
        {
            // For bottom and right edges, the joint offsets are negated for the whole build and
            // restored at the end. Every girder is later rotated 180 degrees about the origin, and
            // negating first makes the offset land on the intended side after that rotation.
            if (model.Column.PositionOfEdge == EPositionOfEdge.Bottom || model.Column.PositionOfEdge == EPositionOfEdge.Right)
            {
                offsetX0 = -offsetX0;
                offsetY0 = -offsetY0;
            }

            // Girder height: slab depth less top and bottom cover, less any part of the transverse
            // bar diameter above 9. This is then passed to Round with -1 digits. Example: 250 - 20
            // - 20 - (12 - 9) = 207 before rounding.
            double h = Round(model.Slab.h - model.Slab.co - model.Slab.cu
                             - Math.Max(0, model.DiameterTransverseReinforcement - 9), -1);

            // Horizontal girders use builder A and vertical girders use builder B. Any other
            // direction value adds no arrangement.
            switch (model.LatticeGirder.Direction)
            {
                case ELatticeGirderDirection.Horizontal:
                    BuildArrangementsParallelA(model, h);
                    break;

                case ELatticeGirderDirection.Vertical:
                    BuildArrangementsParallelB(model, h);
                    break;
            }

            // Undoes the negation above, because the offsets are fields that stay on the instance
            // after this call.
            if (model.Column.PositionOfEdge == EPositionOfEdge.Bottom || model.Column.PositionOfEdge == EPositionOfEdge.Right)
            {
                offsetX0 = -offsetX0;
                offsetY0 = -offsetY0;
            }
        }

        /// <summary>
        /// Top cover used by the vertical builder without a perpendicular joint: the slab's co plus
        /// 20. It is virtual so a derived case can change it.
        /// </summary>
        protected virtual double GetConcreteCoverTop_co(ILatticeGirderArrangementStrategyModel model)
        {
            return model.Slab.co + 20;
        }

        /// <summary>
        /// Bottom cover used by builder A and by the perpendicular-joint vertical builder. It is
        /// the slab's cu unchanged.
        /// </summary>
        protected virtual double GetConcreteCoverBottom_cu(ILatticeGirderArrangementStrategyModel model)
        {
            return model.Slab.cu;
        }

        /// <summary>
        /// Builds horizontal layouts. Front girders sit in mirrored pairs either side of the column
        /// on X. Beside girders form mirrored pairs about the joint, set in rows along Y: positive
        /// Y is bounded by the edge, negative Y by ls_req. Each pair is a girder pointing +X and
        /// one pointing -X.
        /// </summary>
        protected virtual void BuildArrangementsParallelA(ILatticeGirderArrangementStrategyModel model, double h)
        {
            direktion = new Vector2D(1, 0);

            double cu = GetConcreteCoverBottom_cu(model);
            // jointD is the furthest a front or zone-C girder row may sit beyond the column face
            // toward the edge. It is 1.125 d_crit, but no closer to the edge than cover plus half
            // a girder width.
            double jointD = Math.Min(model.Slab.d_crit * 1.125, edgeDistance - cu - girderWidth / 2);
            // maxDist caps the outer girder rows on the edge side. It is ls_req, but with only a
            // quarter girder width kept clear of the cover.
            double maxDist = Math.Min(model.ls_req, edgeDistance - cu - girderWidth / 4);

            // One arrangement per combination. For example, beside counts 2..3 and front counts
            // 1..2 give four arrangements, in that order.
            for (int minGirdBesidesCountCurrent = minGirdBesidesCount; minGirdBesidesCountCurrent <= maxGirdBesidesCount; minGirdBesidesCountCurrent++)
            {
                for (int minGirdFrontCountCurrent = minGirdFrontCount; minGirdFrontCountCurrent <= maxGirdFrontCount; minGirdFrontCountCurrent++)
                {
                    LatticeGirderArrangement arrangement = new LatticeGirderArrangement();
                    // The arrangement is listed before it is filled, so a combination that places
                    // no girder still appears as an empty arrangement.
                    Arrangements.Add(arrangement);

                    // Clear distance of the front girders from the column face, limited to 0.35
                    // d_crit.
                    double lgOffsetX = Math.Min(model.LatticeGirder.DistanceToFaceOfColumn, 0.35 * model.Slab.d_crit);
                    // Spreads n front rows evenly over the column width plus DistanceBesideColumn
                    // on both sides. Example: Y = 300, DistanceBesideColumn = 100 and n = 3 give
                    // 500 / 4 = 125, so rows at -125, 0 and 125.
                    double frontDist = (model.LatticeGirder.DistanceBesideColumn * 2 + columnDimensionY) / (minGirdFrontCountCurrent + 1);

                    double firstDistanceFront = -(columnDimensionY / 2 + model.LatticeGirder.DistanceBesideColumn);
                    double itemDistance;

                    // Front length covers ls_req and at least 1.125 d_crit. The d_crit-based value
                    // is also kept as each front girder's MinLength.
                    double front_Width = GirderLengthFrontOfColumn(model.ls_req);
                    double tmp_Width = GirderLengthFrontOfColumn(model.Slab.d_crit * 1.125);
                    front_Width = Math.Max(front_Width, tmp_Width);

                    for (int minFrontCountCurrent = 0; minFrontCountCurrent < minGirdFrontCountCurrent; minFrontCountCurrent++)
                    {
                        itemDistance = firstDistanceFront + (minFrontCountCurrent + 1) * frontDist;

                        // For a single front row that would fall past jointD, the row is pulled
                        // back to exactly jointD beyond the face. This is rounded to 4 decimals so
                        // the tolerance check below still accepts it.
                        if (itemDistance - columnDimensionY / 2 > jointD && (minFrontCountCurrent == 0 && minGirdFrontCountCurrent == 1))
                        {
                            itemDistance = Math.Round(jointD + columnDimensionY / 2, 4);
                        }

                        // Rows within jointD, with a 0.0001 tolerance, get a pair: one girder
                        // starting past the +X face and pointing +X, and its mirror past the -X
                        // face pointing -X. Both are marked zone C and front of column.
                        if (itemDistance - columnDimensionY / 2 <= jointD + 0.0001)
                        {
                            LatticeGirderFDBII girder1 = new LatticeGirderFDBII(new Vector2D(columnDimensionX / 2 + lgOffsetX, itemDistance), new Vector2D(direktion), front_Width, h, model.LatticeGirder.UpperLoopOfDiagonals, model.LatticeGirder.DirectionOfLoad == EDirectionOfLoad.Compression);
                            girder1.IsInZoneC = true;
                            girder1.MinLength = tmp_Width;
                            girder1.IsFrontOfColumn = true;

                            arrangement.LatticeGirders.Add(girder1);
                            LatticeGirderFDBII girder2 = new LatticeGirderFDBII(new Vector2D(-columnDimensionX / 2 - lgOffsetX, itemDistance), new Vector2D(direktion * (-1)), front_Width, h, model.LatticeGirder.UpperLoopOfDiagonals, model.LatticeGirder.DirectionOfLoad == EDirectionOfLoad.Compression);
                            girder2.IsInZoneC = true;
                            girder2.MinLength = tmp_Width;
                            girder2.IsFrontOfColumn = true;

                            arrangement.LatticeGirders.Add(girder2);
                        }
                        else if (minFrontCountCurrent == minGirdFrontCountCurrent - 1 && itemDistance - columnDimensionY / 2 > edgeDistance - cu - girderWidth / 2 + 0.0001)
                        {
                            // Only the last row may go past jointD. It is clamped to the
                            // cover-plus-half-width limit at the edge. Rows between jointD and
                            // that limit that are not last are skipped.
                            itemDistance = edgeDistance - cu - girderWidth / 2 + columnDimensionY / 2;
                            double deltaDistance = firstDistanceFront + (minFrontCountCurrent) * frontDist;
                            // The clamped row is placed only if it lies at least 60 beyond the
                            // previous row's nominal position. This avoids two rows almost on top
                            // of each other.
                            if ((itemDistance - deltaDistance) >= 60)
                            {
                                LatticeGirderFDBII girder1 = new LatticeGirderFDBII(new Vector2D(columnDimensionX / 2 + lgOffsetX, itemDistance), new Vector2D(direktion), front_Width, h, model.LatticeGirder.UpperLoopOfDiagonals, model.LatticeGirder.DirectionOfLoad == EDirectionOfLoad.Compression);
                                girder1.IsInZoneC = true;
                                girder1.MinLength = tmp_Width;
                                girder1.IsFrontOfColumn = true;

                                arrangement.LatticeGirders.Add(girder1);
                                LatticeGirderFDBII girder2 = new LatticeGirderFDBII(new Vector2D(-columnDimensionX / 2 - lgOffsetX, itemDistance), new Vector2D(direktion * (-1)), front_Width, h, model.LatticeGirder.UpperLoopOfDiagonals, model.LatticeGirder.DirectionOfLoad == EDirectionOfLoad.Compression);
                                girder2.IsInZoneC = true;
                                girder2.MinLength = tmp_Width;
                                girder2.IsFrontOfColumn = true;

                                arrangement.LatticeGirders.Add(girder2);
                            }
                        }
                    }

                    front_Width = GirderLengthBesideOfColumn(model.Slab.d_crit + (columnDimensionX - defaultJointWidth) / 2);

                    // Minimum beside lengths for the two joint sides. The offset lengthens one
                    // side and shortens the other. Example: d_crit = 200, X = 400,
                    // defaultJointWidth = 100 and offsetX0 = 100 give 250, hence 600, on the N
                    // side and 450, hence 800, on the P side.
                    double minGirderLengthN = GirderLengthBesideOfColumn(model.Slab.d_crit + (columnDimensionX - defaultJointWidth) / 2 - offsetX0);
                    double minGirderLengthP = GirderLengthBesideOfColumn(model.Slab.d_crit + (columnDimensionX - defaultJointWidth) / 2 + offsetX0);

                    double lgPosition = 0;
                    // The first beside row sits DistanceBesideOfFirstGirder beyond the column face
                    // on +Y.
                    firstDistanceFront = columnDimensionY / 2 + DistanceBesideOfFirstGirder(model, minGirdBesidesCountCurrent);

                    // Half the joint width, widened by half the difference between a and a1. The
                    // pair's girders start at jointW either side of the joint line, and the whole
                    // pair is shifted by offsetX0.
                    double jointW = defaultJointWidth / 2 + (columnDimensionX - columnDimensionX1) / 2;

                    // Zone-C rows on the edge side. lgPosition keeps the last row reached so the
                    // outer-girder loop can continue from it. With a count of zero it stays 0.
                    for (int minBesidesCountCurrent = 0; minBesidesCountCurrent < minGirdBesidesCountCurrent; minBesidesCountCurrent++)
                    {
                        lgPosition = firstDistanceFront;

                        // Rows beyond jointD on the positive side are left to the outer-girder
                        // loop. Breaking here leaves lgPosition at the row that was not placed,
                        // and that loop continues from there, as in the standard strategy.
                        if (lgPosition - columnDimensionY / 2 > jointD)
                        {
                            break;
                        }


                        // Each side's length is at least its own minimum. The side moved away from
                        // the joint by the offset is measured from jointW + offsetX0, the other
                        // from jointW - offsetX0.
                        front_Width = Math.Max(minGirderLengthN, BesidesGirderLength(jointW + offsetX0, firstDistanceFront, model.ls_req));
                        LatticeGirderFDBII girder1 = new LatticeGirderFDBII(new Vector2D(jointW + offsetX0, firstDistanceFront), new Vector2D(direktion), front_Width, h, model.LatticeGirder.UpperLoopOfDiagonals, false);
                        girder1.IsInZoneC = true;
                        girder1.MinLength = minGirderLengthN;

                        arrangement.LatticeGirders.Add(girder1);
                        front_Width = Math.Max(minGirderLengthP, BesidesGirderLength(jointW - offsetX0, firstDistanceFront, model.ls_req));
                        LatticeGirderFDBII girder2 = new LatticeGirderFDBII(new Vector2D(-jointW + offsetX0, firstDistanceFront), new Vector2D(direktion * (-1)), front_Width, h, model.LatticeGirder.UpperLoopOfDiagonals, false);
                        girder2.IsInZoneC = true;
                        girder2.MinLength = minGirderLengthP;
                        arrangement.LatticeGirders.Add(girder2);

                        // After the first row the spacing is 0.75 d_crit from the face, then 0.375
                        // d_crit per row. Example: Y = 300 and d_crit = 200 give rows at 300, 375,
                        // 450 after the first.
                        if (minBesidesCountCurrent == 0)
                        {
                            firstDistanceFront = columnDimensionY / 2 + 0.75 * model.Slab.d_crit;
                        }
                        else
                        {
                            firstDistanceFront += 0.375 * model.Slab.d_crit;
                        }
                    }

                    double nextGirderPosition = 0;
                    // The same row sequence is repeated on -Y. There is no jointD limit here,
                    // because this side is bounded by ls_req, not the edge. nextGirderPosition
                    // holds the last row's distance as a positive number.
                    firstDistanceFront = columnDimensionY / 2 + DistanceBesideOfFirstGirder(model, minGirdBesidesCountCurrent);

                    for (int minBesidesCountCurrent = 0; minBesidesCountCurrent < minGirdBesidesCountCurrent; minBesidesCountCurrent++)
                    {
                        nextGirderPosition = firstDistanceFront;

                        front_Width = Math.Max(minGirderLengthN, BesidesGirderLength(jointW + offsetX0, firstDistanceFront, model.ls_req));
                        LatticeGirderFDBII girder1 = new LatticeGirderFDBII(new Vector2D(jointW + offsetX0, -firstDistanceFront), new Vector2D(direktion), front_Width, h, model.LatticeGirder.UpperLoopOfDiagonals, false);
                        girder1.IsInZoneC = true;
                        girder1.MinLength = minGirderLengthN;

                        arrangement.LatticeGirders.Add(girder1);
                        front_Width = Math.Max(minGirderLengthP, BesidesGirderLength(jointW - offsetX0, firstDistanceFront, model.ls_req));
                        LatticeGirderFDBII girder2 = new LatticeGirderFDBII(new Vector2D(-jointW + offsetX0, -firstDistanceFront), new Vector2D(direktion * (-1)), front_Width, h, model.LatticeGirder.UpperLoopOfDiagonals, false);
                        girder2.IsInZoneC = true;
                        girder2.MinLength = minGirderLengthP;
                        arrangement.LatticeGirders.Add(girder2);

                        if (minBesidesCountCurrent == 0)
                        {
                            firstDistanceFront = columnDimensionY / 2 + 0.75 * model.Slab.d_crit;
                        }
                        else
                        {
                            firstDistanceFront += 0.375 * model.Slab.d_crit;
                        }
                    }

                    // OuterGirder
                    double nextDistance = 0.75 * model.Slab.d_crit;
                    bool shortenCentrallyFlag;
                    bool isOuterGirder;
                    // Outside zone C the minimum lengths switch to the zone D rule when the joint
                    // is offset by more than 1. A centred joint uses the plain minGirderLength.
                    if (Math.Abs(offsetX0) > 1)
                    {
                        minGirderLengthN = GirderLengthBesideOfColumnZoneD((columnDimensionX - defaultJointWidth) / 2 - offsetX0);
                        minGirderLengthP = GirderLengthBesideOfColumnZoneD((columnDimensionX - defaultJointWidth) / 2 + offsetX0);
                    }
                    else
                    {
                        minGirderLengthN = minGirderLength;
                        minGirderLengthP = minGirderLength;
                    }

                    // Adds outer pairs on the edge side at 0.75 d_crit spacing while a further row
                    // would still fit within maxDist.
                    while (lgPosition + axisDistance - columnDimensionY / 2 <= maxDist)
                    {
                        // A step that would pass maxDist is clamped instead, so the last pair sits
                        // a quarter girder width inside maxDist from the face.
                        if (lgPosition + nextDistance + girderWidth / 4 - columnDimensionY / 2 > maxDist)
                        {
                            lgPosition = columnDimensionY / 2 + maxDist - girderWidth / 4;
                        }
                        else
                        {
                            lgPosition = lgPosition + nextDistance;
                        }

                        // Outer lengths are not raised to the minimum here. The minimum is only
                        // recorded in MinLength, and these girders are not marked zone C.
                        front_Width = BesidesGirderLength(jointW + offsetX0, lgPosition, model.ls_req);
                        LatticeGirderFDBII girder1 = new LatticeGirderFDBII(new Vector2D(jointW + offsetX0, lgPosition), new Vector2D(direktion), front_Width, h, model.LatticeGirder.UpperLoopOfDiagonals, false);
                        girder1.MinLength = minGirderLengthN;
                        arrangement.LatticeGirders.Add(girder1);
                        front_Width = BesidesGirderLength(jointW - offsetX0, lgPosition, model.ls_req);
                        LatticeGirderFDBII girder2 = new LatticeGirderFDBII(new Vector2D(-jointW + offsetX0, lgPosition), new Vector2D(direktion * (-1)), front_Width, h, model.LatticeGirder.UpperLoopOfDiagonals, false);
                        girder2.MinLength = minGirderLengthP;
                        arrangement.LatticeGirders.Add(girder2);
                    }

                    // InnerGirder
                    nextDistance = 0.75 * model.Slab.d_crit;
                    // With three beside rows the first step on this side is halved to 0.375
                    // d_crit. It resets to 0.75 d_crit at the end of each pass.
                    if (minGirdBesidesCountCurrent == 3)
                    {
                        nextDistance = 0.375 * model.Slab.d_crit;
                    }
                    shortenCentrallyFlag = false;
                    isOuterGirder = false;
                    // The loop runs while rows stay within ls_req and, in any case, until one row
                    // has crossed it. That crossing row is flagged outermost.
                    while (nextGirderPosition + axisDistance - columnDimensionY / 2 <= model.ls_req || !isOuterGirder)
                    {
                        // The crossing row keeps the full step, with no clamping, and sets both
                        // flags. The flags stay set for any later pass of this loop.
                        if (nextGirderPosition + nextDistance + girderWidth / 4 - columnDimensionY / 2 > model.ls_req)
                        {
                            nextGirderPosition = nextGirderPosition + nextDistance;
                            shortenCentrallyFlag = true;
                            isOuterGirder = true;
                        }
                        else
                        {
                            nextGirderPosition = nextGirderPosition + nextDistance;
                        }

                        front_Width = BesidesGirderLength(jointW + offsetX0, nextGirderPosition, model.ls_req);
                        // Once flagged, a side gets the short minGirderLength unless the offset
                        // pushes it outward. The +X girder keeps its length when offsetX0 is -1 or
                        // less, and the -X girder when it is 1 or more. A centred joint shortens
                        // both.
                        if (shortenCentrallyFlag == true && offsetX0 > -1)
                        {
                            front_Width = minGirderLength;
                        }
                        LatticeGirderFDBII girder1 = new LatticeGirderFDBII(new Vector2D(jointW + offsetX0, -nextGirderPosition), new Vector2D(direktion), front_Width, h, model.LatticeGirder.UpperLoopOfDiagonals, false);
                        girder1.MinLength = minGirderLengthN;
                        girder1.IsOutermostGirder = isOuterGirder;
                        arrangement.LatticeGirders.Add(girder1);
                        front_Width = BesidesGirderLength(jointW - offsetX0, nextGirderPosition, model.ls_req);
                        if (shortenCentrallyFlag == true && offsetX0 < 1)
                        {
                            front_Width = minGirderLength;
                        }
                        LatticeGirderFDBII girder2 = new LatticeGirderFDBII(new Vector2D(-jointW + offsetX0, -nextGirderPosition), new Vector2D(direktion * (-1)), front_Width, h, model.LatticeGirder.UpperLoopOfDiagonals, false);
                        girder2.MinLength = minGirderLengthP;
                        girder2.IsOutermostGirder = isOuterGirder;
                        arrangement.LatticeGirders.Add(girder2);

                        nextDistance = 0.75 * model.Slab.d_crit;
                    }

                    // Sorting by Y is stable, so each pair added at the same Y stays adjacent. The
                    // grading below relies on that when it handles i and i + 1 together.
                    arrangement.LatticeGirders = arrangement.LatticeGirders.OrderBy(n => n.BasePoint.Y).ToList();

                    if (IsGradingOfGirdersAllowed && arrangement.LatticeGirders.Count > 0)
                    {
                        // The reference pair is the lowest +X girder at or above Y = 0, allowing a
                        // small tolerance below zero.
                        var firstPos = arrangement.LatticeGirders.Where(n => n.BasePoint.X >= 0 && n.BasePoint.Y >= -0.999).FirstOrDefault();

                        if (firstPos == null)
                        {
                            // With no girder at or above zero, the reference falls back to the
                            // highest girder in the list.
                            firstPos = arrangement.LatticeGirders.OrderByDescending(n => n.BasePoint.Y).FirstOrDefault();
                        }

                        int halfCount = arrangement.LatticeGirders.IndexOf(firstPos);
                        // If the reference row lies more than 10 above zero, the downward count
                        // starts one pair lower, so the pair just below zero is handled as the
                        // first pair below.
                        int halfCount2 = firstPos.BasePoint.Y > 10 ? halfCount - 2 : halfCount;

                        // A parallel joint with the reference near zero moves the upward start up
                        // one pair and the downward start down one pair, so the pairs around the
                        // joint are not shortened.
                        if (model.LatticeGirder.JointParallelToFDB && firstPos.BasePoint.Y <= 10)
                        {
                            halfCount += 2;
                            halfCount2 = halfCount - 4;
                        }
                        // Shortens every other pair moving away from the reference, stepping four
                        // girders at a time. Example: halfCount = 6 and 16 girders shorten indices
                        // 8-9 and 12-13. With halfCount2 = 6, indices 4-5 and 0-1 are shortened
                        // below.
                        for (int i = halfCount + 2; i < arrangement.LatticeGirders.Count; i += 4)
                        {
                            (arrangement.LatticeGirders[i] as Pririra.Calculation.Contracts.LatticeGirderBase).Shorten();
                            (arrangement.LatticeGirders[i + 1] as Pririra.Calculation.Contracts.LatticeGirderBase).Shorten();
                        }

                        for (int i = halfCount2 - 2; i >= 0; i -= 4)
                        {
                            (arrangement.LatticeGirders[i] as Pririra.Calculation.Contracts.LatticeGirderBase).Shorten();
                            (arrangement.LatticeGirders[i + 1] as Pririra.Calculation.Contracts.LatticeGirderBase).Shorten();
                        }
                    }
                }
            }

            // Edge columns on the bottom or right are built as if facing one way and then turned 180
            // degrees about the origin. This runs after every arrangement has been built.
            if (model.Column.PositionOfEdge == EPositionOfEdge.Bottom || model.Column.PositionOfEdge == EPositionOfEdge.Right)
            {
                // Rotates every girder of every arrangement in the shared list, not only those
                // built in this call.
                var vectorX = new Vector2D();
                foreach (var arrangement in Arrangements)
                {
                    foreach (var girder in arrangement.LatticeGirders)
                    {
                        (girder as Pririra.Calculation.Contracts.LatticeGirderBase).RotateAt(180, vectorX);
                    }
                }
            }
        }

        /// <summary>
        /// Vertical layouts are built differently depending on whether the joint is perpendicular
        /// to the FDB.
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
        /// Vertical layout without a perpendicular joint. Every beside girder points -Y from a base
        /// line near the top edge. Rows spread out on +X and -X, and the front girders hang below
        /// the column.
        /// </summary>
        private void BuildArrangementsParallelB_withOut_JointPerpendicularToFDB(
            ILatticeGirderArrangementStrategyModel model, double h)
        {
            direktion = new Vector2D(0, -1);

            // Uses the virtual top cover, which by default is co + 20.
            double co = GetConcreteCoverTop_co(model);

            for (int minGirdBesidesCountCurrent = minGirdBesidesCount; minGirdBesidesCountCurrent <= maxGirdBesidesCount; minGirdBesidesCountCurrent++)
            {
                for (int minGirdFrontCountCurrent = minGirdFrontCount; minGirdFrontCountCurrent <= maxGirdFrontCount; minGirdFrontCountCurrent++)
                {
                    LatticeGirderArrangement arrangement = new LatticeGirderArrangement();
                    Arrangements.Add(arrangement);

                    double frontDist = (model.LatticeGirder.DistanceBesideColumn * 2 + columnDimensionX) / (minGirdFrontCountCurrent + 1);
                    double lgOffsetX = Math.Min(model.LatticeGirder.DistanceToFaceOfColumn, 0.35 * model.Slab.d_crit);

                    double firstDistanceFront = -(columnDimensionX / 2 + model.LatticeGirder.DistanceBesideColumn);
                    // Y of the beside girders' base points: the edge lies edgeDistance beyond the
                    // column's half depth, less the top cover.
                    double secondDistanceFront = edgeDistance + columnDimensionY / 2 - co;

                    double front_Width = GirderLengthFrontOfColumn(model.ls_req);
                    double tmp_Width = GirderLengthFrontOfColumn(model.Slab.d_crit * 1.125);
                    front_Width = Math.Max(front_Width, tmp_Width);
                    double itemDistance;

                    for (int minFrontCountCurrent = 0; minFrontCountCurrent < minGirdFrontCountCurrent; minFrontCountCurrent++)
                    {
                        itemDistance = firstDistanceFront + (minFrontCountCurrent + 1) * frontDist;

                        // Front girders here are single, not pairs. They start just below the
                        // column at lgOffsetX and point down.
                        LatticeGirderFDBII girder = new LatticeGirderFDBII(new Vector2D(itemDistance, -columnDimensionY / 2 - lgOffsetX), new Vector2D(direktion), front_Width, h, model.LatticeGirder.UpperLoopOfDiagonals, model.LatticeGirder.DirectionOfLoad == EDirectionOfLoad.Compression);
                        girder.IsInZoneC = true;
                        girder.MinLength = tmp_Width;
                        girder.IsFrontOfColumn = true;

                        arrangement.LatticeGirders.Add(girder);
                    }

                    // Zone-C minimum length spans from the base line past the column plus d_crit.
                    // Example: e = 250, d_crit = 200, Y = 300 and co = 40 give 710, hence 4 + 1
                    // steps, so 1000.
                    tmp_Width = GirderLengthBesideOfColumn(edgeDistance + model.Slab.d_crit + columnDimensionY - co);

                    double lgPosition = 0;
                    firstDistanceFront = columnDimensionX / 2 + DistanceBesideOfFirstGirder(model, minGirdBesidesCountCurrent);
                    // Zone-C rows on +X, spaced as in the horizontal builder. lgPosition ends on
                    // the last row and is the start for the outer loop.
                    for (int minBesidesCountCurrent = 0; minBesidesCountCurrent < minGirdBesidesCountCurrent; minBesidesCountCurrent++)
                    {
                        front_Width = Math.Max(tmp_Width, BesidesGirderLength_withOut_JointPerpendicularToFDB(firstDistanceFront, defaultJointWidth / 2, model.ls_req));
                        lgPosition = firstDistanceFront;

                        LatticeGirderFDBII girder = new LatticeGirderFDBII(new Vector2D(firstDistanceFront, secondDistanceFront), new Vector2D(direktion), front_Width, h, model.LatticeGirder.UpperLoopOfDiagonals, false);
                        girder.IsInZoneC = true;
                        girder.MinLength = tmp_Width;
                        arrangement.LatticeGirders.Add(girder);

                        if (minBesidesCountCurrent == 0)
                        {
                            firstDistanceFront = columnDimensionX / 2 + 0.75 * model.Slab.d_crit;
                        }
                        else
                        {
                            firstDistanceFront += 0.375 * model.Slab.d_crit;
                        }
                    }

                    double nextGirderPosition = 0;
                    // Mirror rows on -X. nextGirderPosition keeps the last distance as a positive
                    // value for the inner loop.
                    firstDistanceFront = columnDimensionX / 2 + DistanceBesideOfFirstGirder(model, minGirdBesidesCountCurrent);
                    for (int minBesidesCountCurrent = 0; minBesidesCountCurrent < minGirdBesidesCountCurrent; minBesidesCountCurrent++)
                    {
                        front_Width = Math.Max(tmp_Width, Math.Max(tmp_Width, BesidesGirderLength_withOut_JointPerpendicularToFDB(firstDistanceFront, defaultJointWidth / 2, model.ls_req)));
                        nextGirderPosition = firstDistanceFront;

                        LatticeGirderFDBII girder = new LatticeGirderFDBII(new Vector2D(-firstDistanceFront, secondDistanceFront), new Vector2D(direktion), front_Width, h, model.LatticeGirder.UpperLoopOfDiagonals, false);
                        girder.IsInZoneC = true;
                        girder.MinLength = tmp_Width;
                        arrangement.LatticeGirders.Add(girder);

                        if (minBesidesCountCurrent == 0)
                        {
                            firstDistanceFront = columnDimensionX / 2 + 0.75 * model.Slab.d_crit;
                        }
                        else
                        {
                            firstDistanceFront += 0.375 * model.Slab.d_crit;
                        }
                    }

                    // OuterGirder
                    double nextDistance = 0.75 * model.Slab.d_crit;
                    bool shortenCentrallyFlag = false;
                    bool isOuterGirder = false;
                    // With three beside rows the first outer step is 0.375 d_crit. Later steps are
                    // 0.75 d_crit.
                    if (minGirdBesidesCountCurrent == 3)
                    {
                        nextDistance = 0.375 * model.Slab.d_crit;
                    }

                    // Steps outward on +X until a row crosses ls_req. That row is kept and flagged
                    // outermost.
                    while (lgPosition + axisDistance - columnDimensionX / 2 <= model.ls_req || !isOuterGirder)
                    {
                        if (lgPosition + nextDistance + girderWidth / 4 - columnDimensionX / 2 > model.ls_req)
                        {
                            lgPosition = lgPosition + nextDistance;
                            shortenCentrallyFlag = true;
                            isOuterGirder = true;
                        }
                        else
                        {
                            lgPosition = lgPosition + nextDistance;
                        }

                        front_Width = BesidesGirderLength_withOut_JointPerpendicularToFDB(lgPosition, defaultJointWidth / 2, model.ls_req);
                        // Once a row has crossed ls_req, it and any later row get minGirderLength.
                        // All outer and inner girders here are marked for central shortening.
                        if (shortenCentrallyFlag == true)
                        {
                            front_Width = minGirderLength;
                        }

                        LatticeGirderFDBII girder = new LatticeGirderFDBII(new Vector2D(lgPosition, secondDistanceFront), new Vector2D(direktion), front_Width, h, model.LatticeGirder.UpperLoopOfDiagonals, false);
                        girder.IsShortenCentrally = true;
                        girder.IsOutermostGirder = isOuterGirder;
                        arrangement.LatticeGirders.Add(girder);

                        nextDistance = 0.75 * model.Slab.d_crit;
                    }

                    // InnerGirder
                    nextDistance = 0.75 * model.Slab.d_crit;
                    shortenCentrallyFlag = false;
                    isOuterGirder = false;
                    if (minGirdBesidesCountCurrent == 3)
                    {
                        nextDistance = 0.375 * model.Slab.d_crit;
                    }
                    while (nextGirderPosition + axisDistance - columnDimensionX / 2 <= model.ls_req || !isOuterGirder)
                    {
                        if (nextGirderPosition + nextDistance + girderWidth / 4 - columnDimensionX / 2 > model.ls_req)
                        {
                            nextGirderPosition = nextGirderPosition + nextDistance;
                            shortenCentrallyFlag = true;
                            isOuterGirder = true;
                        }
                        else
                        {
                            nextGirderPosition = nextGirderPosition + nextDistance;
                        }

                        front_Width = BesidesGirderLength_withOut_JointPerpendicularToFDB(nextGirderPosition, defaultJointWidth / 2, model.ls_req);
                        if (shortenCentrallyFlag == true)
                        {
                            front_Width = minGirderLength;
                        }

                        LatticeGirderFDBII girder = new LatticeGirderFDBII(new Vector2D(-nextGirderPosition, secondDistanceFront), new Vector2D(direktion), front_Width, h, model.LatticeGirder.UpperLoopOfDiagonals, false);
                        girder.IsShortenCentrally = true;
                        girder.IsOutermostGirder = isOuterGirder;
                        arrangement.LatticeGirders.Add(girder);

                        nextDistance = 0.75 * model.Slab.d_crit;
                    }

                    // Single girders sorted across X. Grading below steps two girders at a time,
                    // not four.
                    arrangement.LatticeGirders = arrangement.LatticeGirders.OrderBy(n => n.BasePoint.X).ToList();

                    if (IsGradingOfGirdersAllowed && arrangement.LatticeGirders.Count > 0)
                    {
                        // Reference is the first girder at or right of the offset joint line, with
                        // a small tolerance.
                        var firstPos = arrangement.LatticeGirders.Where(n => n.BasePoint.X >= -0.999 + offsetX0).First();
                        int halfCount = arrangement.LatticeGirders.IndexOf(firstPos);
                        int halfCount2 = firstPos.BasePoint.X > 10 + offsetX0 ? halfCount - 1 : halfCount;

                        if (model.LatticeGirder.JointParallelToFDB && firstPos.BasePoint.X <= 10 + offsetX0)
                        {
                            halfCount++;
                            halfCount2 = halfCount - 2;
                        }
                        // Shortens every second girder away from the reference. Example: halfCount
                        // = 5 and 12 girders shorten 6, 8 and 10. With halfCount2 = 5, girders 4,
                        // 2 and 0 are shortened.
                        for (int i = halfCount + 1; i < arrangement.LatticeGirders.Count; i += 2)
                        {
                            (arrangement.LatticeGirders[i] as Pririra.Calculation.Contracts.LatticeGirderBase).Shorten();
                        }

                        for (int i = halfCount2 - 1; i >= 0; i -= 2)
                        {
                            (arrangement.LatticeGirders[i] as Pririra.Calculation.Contracts.LatticeGirderBase).Shorten();
                        }
                    }
                }
            }

            // Rotates all girders of every arrangement in the shared list, as builder A does.
            if (model.Column.PositionOfEdge == EPositionOfEdge.Bottom || model.Column.PositionOfEdge == EPositionOfEdge.Right)
            {
                var vectorX = new Vector2D();
                foreach (var arrangement in Arrangements)
                {
                    foreach (var girder in arrangement.LatticeGirders)
                    {
                        (girder as Pririra.Calculation.Contracts.LatticeGirderBase).RotateAt(180, vectorX);
                    }
                }
            }
        }



        /// <summary>
        /// Vertical layout with a perpendicular joint. Beside girders start at the lower side of
        /// the joint and point down. When there is room they are mirrored across the joint line, so
        /// girders also point up toward the edge.
        /// </summary>
        private void BuildArrangementsParallelB_with_JointPerpendicularToFDB(
            ILatticeGirderArrangementStrategyModel model, double h)
        {
            direktion = new Vector2D(0, -1);

            // Bottom cover limits the upward mirrored girders at the edge.
            double bottomco = GetConcreteCoverBottom_cu(model);
            bool isOuterGirder;

            for (int minGirdBesidesCountCurrent = minGirdBesidesCount; minGirdBesidesCountCurrent <= maxGirdBesidesCount; minGirdBesidesCountCurrent++)
            {
                for (int minGirdFrontCountCurrent = minGirdFrontCount; minGirdFrontCountCurrent <= maxGirdFrontCount; minGirdFrontCountCurrent++)
                {
                    LatticeGirderArrangement arrangement = new LatticeGirderArrangement();
                    Arrangements.Add(arrangement);

                    double frontDist = (model.LatticeGirder.DistanceBesideColumn * 2 + columnDimensionX) / (minGirdFrontCountCurrent + 1);
                    double lgOffsetX = Math.Min(model.LatticeGirder.DistanceToFaceOfColumn, 0.35 * model.Slab.d_crit);

                    double firstDistanceFront = -(columnDimensionX / 2 + model.LatticeGirder.DistanceBesideColumn);

                    double front_Width = GirderLengthFrontOfColumn(model.ls_req);
                    double tmp_Width = GirderLengthFrontOfColumn(model.Slab.d_crit * 1.125);
                    front_Width = Math.Max(front_Width, tmp_Width);

                    for (int minFrontCountCurrent = 0; minFrontCountCurrent < minGirdFrontCountCurrent; minFrontCountCurrent++)
                    {
                        double itemDistance = firstDistanceFront + (minFrontCountCurrent + 1) * frontDist;

                        LatticeGirderFDBII girder = new LatticeGirderFDBII(new Vector2D(itemDistance, -columnDimensionY / 2 - lgOffsetX), new Vector2D(direktion), front_Width, h, model.LatticeGirder.UpperLoopOfDiagonals, model.LatticeGirder.DirectionOfLoad == EDirectionOfLoad.Compression);
                        girder.IsInZoneC = true;
                        girder.MinLength = tmp_Width;
                        girder.IsFrontOfColumn = true;

                        arrangement.LatticeGirders.Add(girder);
                    }

                    // Beside minimum length grows with offsetY0. Example: d_crit = 200, Y = 300,
                    // defaultJointWidth = 100 and offsetY0 = 50 give 350, hence 2 + 1 steps, so
                    // 600.
                    double minGirderLengthP = GirderLengthBesideOfColumn(model.Slab.d_crit + (columnDimensionY - defaultJointWidth) / 2 + offsetY0);
                    double lgPosition = 0;
                    firstDistanceFront = columnDimensionX / 2 + DistanceBesideOfFirstGirder(model, minGirdBesidesCountCurrent);

                    for (int minBesidesCountCurrent = 0; minBesidesCountCurrent < minGirdBesidesCountCurrent; minBesidesCountCurrent++)
                    {
                        front_Width = Math.Max(minGirderLengthP, BesidesGirderLength_with_JointPerpendicularToFDB(firstDistanceFront, defaultJointWidth / 2 - offsetY0, model.ls_req));
                        lgPosition = firstDistanceFront;

                        // Base points sit half a joint width below the offset joint line, at
                        // offsetY0 - defaultJointWidth / 2.
                        LatticeGirderFDBII girder = new LatticeGirderFDBII(new Vector2D(firstDistanceFront, offsetY0 - defaultJointWidth / 2), new Vector2D(direktion), front_Width, h, model.LatticeGirder.UpperLoopOfDiagonals, false);
                        girder.IsInZoneC = true;
                        girder.MinLength = minGirderLengthP;
                        arrangement.LatticeGirders.Add(girder);

                        if (minBesidesCountCurrent == 0)
                        {
                            firstDistanceFront = columnDimensionX / 2 + 0.75 * model.Slab.d_crit;
                        }
                        else
                        {
                            firstDistanceFront += 0.375 * model.Slab.d_crit;
                        }
                    }

                    double nextGirderPosition = 0;
                    firstDistanceFront = columnDimensionX / 2 + DistanceBesideOfFirstGirder(model, minGirdBesidesCountCurrent);

                    for (int minBesidesCountCurrent = 0; minBesidesCountCurrent < minGirdBesidesCountCurrent; minBesidesCountCurrent++)
                    {
                        front_Width = Math.Max(minGirderLengthP, BesidesGirderLength_with_JointPerpendicularToFDB(firstDistanceFront, defaultJointWidth / 2 - offsetY0, model.ls_req));
                        nextGirderPosition = firstDistanceFront;

                        LatticeGirderFDBII girder = new LatticeGirderFDBII(new Vector2D(-firstDistanceFront, offsetY0 - defaultJointWidth / 2), new Vector2D(direktion), front_Width, h, model.LatticeGirder.UpperLoopOfDiagonals, false);
                        girder.IsInZoneC = true;
                        girder.MinLength = minGirderLengthP;
                        arrangement.LatticeGirders.Add(girder);

                        if (minBesidesCountCurrent == 0)
                        {
                            firstDistanceFront = columnDimensionX / 2 + 0.75 * model.Slab.d_crit;
                        }
                        else
                        {
                            firstDistanceFront += 0.375 * model.Slab.d_crit;
                        }
                    }

                    // OuterGirder
                    double nextDistance = 0.75 * model.Slab.d_crit;
                    if (minGirdBesidesCountCurrent == 3)
                    {
                        nextDistance = 0.375 * model.Slab.d_crit;
                    }
                    bool shortenCentrallyFlag = false;
                    isOuterGirder = false;
                    // Outside zone C a joint offset by more than 1 uses the zone D minimum.
                    // Otherwise minGirderLength is used. The same value serves the outer and inner
                    // loops.
                    if (Math.Abs(offsetY0) > 1)
                    {
                        minGirderLengthP = GirderLengthBesideOfColumnZoneD((columnDimensionY - defaultJointWidth) / 2 + offsetY0);
                    }
                    else
                    {
                        minGirderLengthP = minGirderLength;
                    }

                    while (lgPosition + axisDistance - columnDimensionX / 2 <= model.ls_req || !isOuterGirder)
                    {
                        if (lgPosition + nextDistance + girderWidth / 4 - columnDimensionX / 2 > model.ls_req)
                        {
                            lgPosition = lgPosition + nextDistance;
                            shortenCentrallyFlag = true;
                            isOuterGirder = true;
                        }
                        else
                        {
                            lgPosition = lgPosition + nextDistance;
                        }

                        front_Width = BesidesGirderLength_with_JointPerpendicularToFDB(lgPosition, defaultJointWidth / 2 - offsetY0, model.ls_req);
                        // Shortening to minGirderLength applies only when offsetY0 is below 1, so
                        // a joint shifted up keeps the computed length.
                        if (shortenCentrallyFlag == true && offsetY0 < 1)
                        {
                            front_Width = minGirderLength;
                        }

                        LatticeGirderFDBII girder = new LatticeGirderFDBII(new Vector2D(lgPosition, offsetY0 - defaultJointWidth / 2), new Vector2D(direktion), front_Width, h, model.LatticeGirder.UpperLoopOfDiagonals, false);
                        girder.MinLength = minGirderLengthP;
                        girder.IsOutermostGirder = isOuterGirder;
                        arrangement.LatticeGirders.Add(girder);

                        nextDistance = 0.75 * model.Slab.d_crit;
                    }

                    // InnerGirder
                    nextDistance = 0.75 * model.Slab.d_crit;
                    shortenCentrallyFlag = false;
                    isOuterGirder = false;
                    if (minGirdBesidesCountCurrent == 3)
                    {
                        nextDistance = 0.375 * model.Slab.d_crit;
                    }
                    while (nextGirderPosition + axisDistance - columnDimensionX / 2 <= model.ls_req || !isOuterGirder)
                    {
                        if (nextGirderPosition + nextDistance + girderWidth / 4 - columnDimensionX / 2 > model.ls_req)
                        {
                            nextGirderPosition = nextGirderPosition + nextDistance;
                            shortenCentrallyFlag = true;
                            isOuterGirder = true;
                        }
                        else
                        {
                            nextGirderPosition = nextGirderPosition + nextDistance;
                        }

                        front_Width = BesidesGirderLength_with_JointPerpendicularToFDB(nextGirderPosition, defaultJointWidth / 2 - offsetY0, model.ls_req);
                        if (shortenCentrallyFlag == true && offsetY0 < 1)
                        {
                            front_Width = minGirderLength;
                        }

                        LatticeGirderFDBII girder = new LatticeGirderFDBII(new Vector2D(-nextGirderPosition, offsetY0 - defaultJointWidth / 2), new Vector2D(direktion), front_Width, h, model.LatticeGirder.UpperLoopOfDiagonals, false);
                        girder.MinLength = minGirderLengthP;
                        girder.IsOutermostGirder = isOuterGirder;
                        arrangement.LatticeGirders.Add(girder);

                        nextDistance = 0.75 * model.Slab.d_crit;
                    }


                    // Sorted by X before grading, which uses the same every-second-girder rule as
                    // the other vertical builder.
                    arrangement.LatticeGirders = arrangement.LatticeGirders.OrderBy(n => n.BasePoint.X).ToList();

                    if (IsGradingOfGirdersAllowed && arrangement.LatticeGirders.Count > 0)
                    {
                        var firstPos = arrangement.LatticeGirders.Where(n => n.BasePoint.X >= -0.999 + offsetX0).First();
                        int halfCount = arrangement.LatticeGirders.IndexOf(firstPos);
                        int halfCount2 = firstPos.BasePoint.X > 10 + offsetX0 ? halfCount - 1 : halfCount;

                        if (model.LatticeGirder.JointParallelToFDB && firstPos.BasePoint.X <= 10 + offsetX0)
                        {
                            halfCount++;
                            halfCount2 = halfCount - 2;
                        }
                        for (int i = halfCount + 1; i < arrangement.LatticeGirders.Count; i += 2)
                        {
                            (arrangement.LatticeGirders[i] as Pririra.Calculation.Contracts.LatticeGirderBase).Shorten();
                        }

                        for (int i = halfCount2 - 1; i >= 0; i -= 2)
                        {
                            (arrangement.LatticeGirders[i] as Pririra.Calculation.Contracts.LatticeGirderBase).Shorten();
                        }
                    }

                    // Room above the joint for a mirrored girder: from the mirrored base point at
                    // offsetY0 + defaultJointWidth / 2 up to the edge, less bottom cover. Example:
                    // Y = 300, offsetY0 = 0, defaultJointWidth = 100, e = 400 and cu = 30 give
                    // 470.
                    double girderLength = columnDimensionY / 2 - offsetY0
                                          - defaultJointWidth / 2
                                          + edgeDistance - bottomco;

                    // Mirrored girders are added only when at least about 400 of room is
                    // available.
                    if (girderLength > 399.999)
                    {
                        // Grading has already run, so clones do not pass through it. The selection
                        // is taken as a list first because clones are added to the same list
                        // during the loop.
                        foreach (var girder in arrangement.LatticeGirders.OfType<LatticeGirderFDBII>()
                                                          .Where(n => n.IsFrontOfColumn == false).ToList())
                        {
                            var cloned = girder.Clone<LatticeGirderFDBII>();
                            // Rotating about (girder X, offsetY0) flips the clone across the joint
                            // line. It then starts half a joint width above it and points up.
                            cloned.RotateAt(180
                                , new Vector2D(girder.BasePoint.X, offsetY0));
                            arrangement.LatticeGirders.Add(cloned);
                            // A clone that would not fit is cut to whole 200 steps of the room,
                            // but not below minGirderLength. Example: room 470 and length 800 give
                            // RoundDown of 2.35, so 400.
                            if (cloned.Length > girderLength - 1e-4)
                            {
                                cloned.Length = Math.Max(minGirderLength
                                    , (RoundDown<int>(girderLength / 200) * 200));
                            }
                        }
                    }

                    // Re-sorted so the added clones sit beside their originals by X.
                    arrangement.LatticeGirders = arrangement.LatticeGirders.OrderBy(n => n.BasePoint.X).ToList();
                }
            }

            // Rotates all girders of every arrangement, including the mirrored clones, for bottom
            // and right edge columns.
            if (model.Column.PositionOfEdge == EPositionOfEdge.Bottom || model.Column.PositionOfEdge == EPositionOfEdge.Right)
            {
                var vectorX = new Vector2D();
                foreach (var arrangement in Arrangements)
                {
                    foreach (var girder in arrangement.LatticeGirders)
                    {
                        (girder as Pririra.Calculation.Contracts.LatticeGirderBase).RotateAt(180, vectorX);
                    }
                }
            }
        }
    }
}
