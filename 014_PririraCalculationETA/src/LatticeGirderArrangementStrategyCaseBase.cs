/*
 * Lays out lattice girders around a column in a slab and checks the reinforcement they provide. A
 * subclass sets up the column fields and builds candidate arrangements. This base then runs every
 * candidate through a fixed series of passes, in the order CreateArrangement gives. Init derives
 * the joint widths, joint offsets and girder count limits from the model. After the build, passes
 * shift girders for blade columns and joints, measure spacing, move girders in front of the column
 * to a 200 grid, remove girders lying in joints or blade strips, and cut and split girders at
 * openings. Last, provided reinforcement is computed for each candidate. The passes share the
 * protected fields and change girders in place. Some passes also remove whole arrangements, and
 * the first arrangement marked IsSuccess is returned.
 */
using ProFi.Contracts;
using System;
using System.Collections.Generic;
using System.ComponentModel.Composition;
using System.Linq;
using Pririra.Calculation.Contracts;
using Pririra.Contracts;
using SellaVia.Math;
using SellaVia.Measurement;
using EMeasurementUnit = SellaVia.Measurement.Linear;

namespace Pririra.Calculation.ETA
{
    /// <summary>
    /// Base for the per-case strategies: subclasses implement InitializeCase and BuildArrangements,
    /// and everything else runs from CreateArrangement in a fixed order.
    /// </summary>
    internal abstract class LatticeGirderArrangementStrategyCaseBase
    {
        /// <summary>
        /// Width of a joint parallel to FDB, or 0 when there is none. It feeds maxGirdFrontCount
        /// and the strip that RemoveGirdersByJoints clears.
        /// </summary>
        protected double jointWidth;
        /// <summary>
        /// Init sets this to the model joint width when a joint runs perpendicular, and back to 40
        /// otherwise. CorrectGirdersWithBladeColumnsAndJointPerpendicular uses it to pull back
        /// girders in from the column edge.
        /// </summary>
        protected double defaultJointWidth = 40;
        /// <summary>
        /// Divisor in Init's count formulas, so each count is the number of axisDistance steps that
        /// fit in the width available.
        /// </summary>
        protected double axisDistance = 80;
        /// <summary>
        /// Half of this is added to the reach in the maxGirdBesidesCount formula.
        /// </summary>
        protected double girderDistance = 20;
        /// <summary>
        /// Girder footprint width. The joint and blade removals build a rectangle this wide around
        /// each girder axis, a joint move keeps half of it clear, and the length formulas add a
        /// quarter of it to the transverse offset.
        /// </summary>
        protected double girderWidth = 60;
        protected double girderSegmentLenght = 200;
        protected double girderDiagonalDistance = 100;
        /// <summary>
        /// Subtracted from edgeDistance in BesidesGirderLength_withOut_JointPerpendicularToFDB,
        /// which caps how far a girder runs toward the edge.
        /// </summary>
        protected double nom_cr = 40;
        /// <summary>
        /// Init resets this to 2 on every run.
        /// </summary>
        protected int minGirdBesidesCount = 2;
        /// <summary>
        /// Upper count of girders beside the column. Init derives it from d_crit unless the model
        /// gives a manual value.
        /// </summary>
        protected int maxGirdBesidesCount;
        /// <summary>
        /// Lower count of girders in front of the column, at least 1 after Init.
        /// </summary>
        protected int minGirdFrontCount;
        /// <summary>
        /// Upper count of girders in front of the column. Init takes the smaller of two width
        /// limits unless the model gives a manual value.
        /// </summary>
        protected int maxGirdFrontCount;

        /// <summary>
        /// Floor for the lengths computed by the RequiredGirderLength and BesidesGirderLength
        /// helpers, and the exact length that RemoveGirderInJointDisplacementDirection matches.
        /// Init writes the model minimum to LatticeGirderBase.minGirderLength, not to this field.
        /// </summary>
        protected double minGirderLength = 400;

        /// <summary>
        /// Column extents that the joint strip, the blade strip and the length formulas are
        /// measured from. Girders are placed in coordinates centred on the column.
        /// </summary>
        protected double columnDimensionY;
        protected double columnDimensionX;

        /// <summary>
        /// Extents that SetJointOffset aligns the joint against. The offset is half of what remains
        /// of this extent after the joint width.
        /// </summary>
        protected double columnDimensionY1;
        protected double columnDimensionX1;

        protected Vector2D direktion;
        /// <summary>
        /// Room toward the slab edge, reduced by nom_cr, used in the girder length without a
        /// perpendicular joint.
        /// </summary>
        protected double edgeDistance;
        /// <summary>
        /// Width of the column face the front girders cross. It feeds both front count formulas in
        /// Init.
        /// </summary>
        protected double columnFrontWidth;
        /// <summary>
        /// Joint offsets written by SetJointOffset. They stay 0 without a joint or with a centred
        /// joint.
        /// </summary>
        protected double offsetX0;
        protected double offsetY0;

        /// <summary>
        /// Starts with an empty list so that the passes can iterate Arrangements even before a
        /// build adds anything.
        /// </summary>
        public LatticeGirderArrangementStrategyCaseBase()
        {
            this.Arrangements = new List<ILatticeGirderArrangement>();
        }

        /// <summary>
        /// Candidate layouts. BuildArrangements fills the list, and later passes edit the girders
        /// in place and may remove whole entries. The public ReinforcementDetermined overload can
        /// replace the list.
        /// </summary>
        public List<ILatticeGirderArrangement> Arrangements { get; protected set; }

        public bool IsGradingOfGirdersAllowed { get; internal set; }

        /// <summary>
        /// Prepares the per-run state. CreateArrangement calls Init before each build, so every
        /// field derived here is overwritten on each call, and values from a previous model do not
        /// carry over.
        /// </summary>
        protected virtual void Init(ILatticeGirderArrangementStrategyModel model)
        {
            // Offsets are zeroed before InitializeCase, so the subclass sees no joint offset left
            // from an earlier run.
            this.offsetX0 = 0;
            this.offsetY0 = 0;

            // The case setup runs before the joint and count steps below, because those steps read
            // columnDimensionX1/Y1 and columnFrontWidth.
            this.InitializeCase(model);

            // Only a joint parallel to FDB narrows the front width. Otherwise jointWidth is 0, so
            // the front count formula and the joint strip ignore it.
            if (model.LatticeGirder.JointParallelToFDB)
            {
                this.jointWidth = model.LatticeGirder.JointWidth;
            }
            else
            {
                jointWidth = 0;
            }

            // The reset to 40 matters because the same instance may serve several models, and a
            // perpendicular joint width from an earlier call would otherwise stay.
            if (model.LatticeGirder.JointPerpendicularToFDB)
            {
                this.defaultJointWidth = model.LatticeGirder.JointWidth;
            }
            else
            {
                this.defaultJointWidth = 40;
            }

            // Runs after jointWidth and defaultJointWidth are set, but reads the joint width from
            // the model directly.
            this.SetJointOffset(model);

            this.minGirdBesidesCount = 2;

            // The base version returns floor(0.35·d_crit) and ignores its second argument.
            // Subclasses may override it.
            double distanceBesideOfFirstGirder = this.DistanceBesideOfFirstGirder(model, 0);

            // Example: d_crit = 300 gives 105, and with columnFrontWidth = 300 and sc = 150 this
            // is (210 + 300) / 150 = 3.4, truncated to 3. The Max keeps at least 1 when sc is
            // wider than the whole span.
            this.minGirdFrontCount = Math.Max(1, (int)Math.Truncate((2 * distanceBesideOfFirstGirder + this.columnFrontWidth) / model.sc));

            // Reads model.LatticeGirder.DistanceBesideColumn before the line further down
            // overwrites it. On a repeated run it therefore sees the value stored by the previous
            // Init. Example: d_crit = 300 and a stored 105 give (337.5 − 105 + 40 + 15 + 10) / 80
            // = 3.72, truncated to 3.
            this.maxGirdBesidesCount = (int)Math.Truncate((1.125 * model.Slab.d_crit - model.LatticeGirder.DistanceBesideColumn + this.axisDistance / 2 + this.girderWidth / 4 + this.girderDistance / 2) / this.axisDistance);

            // A manual maximum replaces the computed one outright, with no check against it.
            if (model.LatticeGirder.IsManualInputMaxGirdBesidesCount)
            {
                this.maxGirdBesidesCount = model.LatticeGirder.MaxGirdBesidesCount;
            }

            // The value is rounded down to whole units and written back to the model, so later
            // code and the next Init read it there.
            double distanceBesideColumn = MathPlus.RoundDown(0.35 * model.Slab.d_crit, 0);
            model.LatticeGirder.DistanceBesideColumn = distanceBesideColumn;

            // Clearance kept between the joint and the front girders in the second front limit.
            double jointFrontDistance = 20;

            // The smaller of two truncated counts. Example: distanceBesideColumn = 105,
            // columnFrontWidth = 300 and jointWidth = 0 give (210 + 300 − 80) / 80 = 5.375,
            // truncated to 5, and (300 − 20) / 80 + 2 = 3 + 2 = 5, so the result is 5.
            this.maxGirdFrontCount = (int)Math.Min(Math.Truncate((2 * distanceBesideColumn + this.columnFrontWidth - this.jointWidth - this.axisDistance) / this.axisDistance), Math.Truncate((this.columnFrontWidth - jointFrontDistance - this.jointWidth) / this.axisDistance) + 2);

            // A manual maximum overrides the computed value, as for the beside count.
            if (model.LatticeGirder.IsManualInputMaxGirdFrontCount)
            {
                this.maxGirdFrontCount = model.LatticeGirder.MaxGirdFrontCount;
            }

            // Sets a static on LatticeGirderBase, so the minimum applies to every girder of that
            // type, never below 400.
            LatticeGirderBase.minGirderLength = Math.Max(400, model.LatticeGirder.MinLatticeGirderLength);
        }

        /// <summary>
        /// Called first inside Init. Implementations set the column fields that the joint offsets
        /// and count formulas then read.
        /// </summary>
        protected abstract void InitializeCase(ILatticeGirderArrangementStrategyModel model);

        /// <summary>
        /// Moves the joint to the aligned side of the column. A perpendicular joint sets offsetX0
        /// and a parallel joint sets offsetY0, and both can apply together. Any alignment not
        /// listed leaves the offset at 0.
        /// </summary>
        protected virtual void SetJointOffset(ILatticeGirderArrangementStrategyModel model)
        {
            // Zeroed first, so that with no joint or a centred joint the offsets end at 0 whatever
            // Init set earlier.
            this.offsetX0 = 0;
            this.offsetY0 = 0;
            // In both girder directions a perpendicular joint shifts along X, using
            // columnDimensionX1.
            if (model.LatticeGirder.JointPerpendicularToFDB)
            {
                switch (model.LatticeGirder.Direction)
                {
                    case ELatticeGirderDirection.Horizontal:
                        {
                            switch (model.LatticeGirder.JointHorizontalAlignment)
                            {
                                case EJointHorizontalAlignment.Left:
                                    {
                                        // Example: columnDimensionX1 = 400 and JointWidth = 40
                                        // give −180, which puts the joint flush with the left edge
                                        // of that extent.
                                        this.offsetX0 = -(this.columnDimensionX1 - model.LatticeGirder.JointWidth) / 2;

                                        break;
                                    }
                                case EJointHorizontalAlignment.Right:
                                    {
                                        this.offsetX0 = (this.columnDimensionX1 - model.LatticeGirder.JointWidth) / 2;

                                        break;
                                    }
                                default:
                                    {
                                        break;
                                    }
                            }
                            break;
                        }
                    case ELatticeGirderDirection.Vertical:
                        {
                            switch (model.LatticeGirder.JointVerticalAlignment)
                            {
                                case EJointVerticalAlignment.Top:
                                    {
                                        // For vertical girders, Top gives a negative X offset and
                                        // Bottom a positive one.
                                        this.offsetX0 = -(this.columnDimensionX1 - model.LatticeGirder.JointWidth) / 2;

                                        break;
                                    }
                                case EJointVerticalAlignment.Bottom:
                                    {
                                        this.offsetX0 = (this.columnDimensionX1 - model.LatticeGirder.JointWidth) / 2;

                                        break;
                                    }
                                default:
                                    {
                                        break;
                                    }
                            }
                            break;
                        }
                } 
            }

            // Checked on its own, not as else, so a model with both joint kinds gets both offsets.
            if (model.LatticeGirder.JointParallelToFDB)
            {
                switch (model.LatticeGirder.Direction)
                {
                    case ELatticeGirderDirection.Vertical:
                        {
                            switch (model.LatticeGirder.JointHorizontalAlignment)
                            {
                                case EJointHorizontalAlignment.Left:
                                    {
                                        // For vertical girders the parallel joint follows the
                                        // horizontal alignment: Left is negative and Right is
                                        // positive in Y.
                                        this.offsetY0 = -(this.columnDimensionY1 - model.LatticeGirder.JointWidth) / 2;

                                        break;
                                    }
                                case EJointHorizontalAlignment.Right:
                                    {
                                        this.offsetY0 = (this.columnDimensionY1 - model.LatticeGirder.JointWidth) / 2;

                                        break;
                                    }
                                default:
                                    {
                                        break;
                                    }
                            }
                            break;
                        }
                    case ELatticeGirderDirection.Horizontal:
                        {
                            switch (model.LatticeGirder.JointVerticalAlignment)
                            {
                                case EJointVerticalAlignment.Top:
                                    {
                                        // For horizontal girders, Top gives a positive Y offset
                                        // and Bottom a negative one, the reverse of the
                                        // perpendicular vertical case above.
                                        this.offsetY0 = (this.columnDimensionY1 - model.LatticeGirder.JointWidth) / 2;

                                        break;
                                    }
                                case EJointVerticalAlignment.Bottom:
                                    {
                                        this.offsetY0 = -(this.columnDimensionY1 - model.LatticeGirder.JointWidth) / 2;

                                        break;
                                    }
                                default:
                                    {
                                        break;
                                    }
                            }
                            break;
                        }
                } 
            }
        }

        /// <summary>
        /// Must fill Arrangements with candidates built from the fields that Init set. Every pass
        /// in CreateArrangement works on that list.
        /// </summary>
        protected abstract void BuildArrangements(ILatticeGirderArrangementStrategyModel model);

        /// <summary>
        /// Runs the whole pipeline on this instance and returns the first successful candidate, or
        /// null. Arrangements keeps every candidate that survives the passes, so callers can
        /// inspect the ones that failed.
        /// </summary>
        public ILatticeGirderArrangement CreateArrangement(ILatticeGirderArrangementStrategyModel model)
        {
            // Init must come first because the build and all passes read the fields it derives.
            this.Init(model);

            this.BuildArrangements(model);

            // This runs before measurement, so the spacing checks see back girders already moved
            // for blade columns.
            this.CorrectArrangementsWithBladeColumnsAndJointPerpendicular(model);

            // Spacing is measured before joints remove or move girders. RemoveGirdersByJoints
            // checks the zone C spacing again on its own.
            this.MeasureGirderDistance(model);

            this.RemoveGirdersByJoints(model);

            // The grid moves for circular, internal-corner and wall-end columns act on girders
            // already cleared from the joints.
            this.DisplacementOfOuterGirderInFrontOfColumn(model);

            // Removes short back girders on the joint side, after the moves above have settled
            // their lengths.
            this.RemoveGirderInJointDisplacementDirection(model);

            this.RemoveGirdersByBladeColumns(model);

            // Cutting happens before splitting and again after it, so pieces produced by the split
            // are also trimmed at openings.
            this.CutGirdersAtOpenings(model);

            this.SplitGirders(model);

            this.CutGirdersAtOpenings(model);

            // Reinforcement is computed last, from the final girder lists after every geometry
            // pass.
            this.ReinforcementDetermined(model);

            this.BondProofReinforcementDetermined(model);

            // IsSuccess is not set in this class. When no candidate reports success, the result is
            // null.
            return this.Arrangements.Where(n => n.IsSuccess).FirstOrDefault();
        }

        /// <summary>
        /// For each arrangement, finds the largest gap between neighbouring girders in zone C and
        /// among girders that are not shortened. It stores both gaps and sets
        /// IsAllowableDistanceMaintained from limits tied to slab depth d.
        /// </summary>
        protected void MeasureGirderDistance(ILatticeGirderArrangementStrategyModel model)
        {
            foreach (var arrangement in this.Arrangements)
            {
                List<LatticeGirderBase> latticeGirders;
                // Girders point one of two opposite ways along the chosen axis. The larger group
                // is measured, and a tie goes to the positive direction.
                if (model.LatticeGirder.Direction == ELatticeGirderDirection.Horizontal)
                {
                    List<LatticeGirderBase> girders1 = arrangement.LatticeGirders.OfType<LatticeGirderBase>().Where(n => n.IsInZoneC && Math.Abs(n.Direction.X - 1) < 0.001).ToList();
                    List<LatticeGirderBase> girders2 = arrangement.LatticeGirders.OfType<LatticeGirderBase>().Where(n => n.IsInZoneC && Math.Abs(n.Direction.X + 1) < 0.001).ToList();

                    if (girders1.Count >= girders2.Count)
                    {
                        latticeGirders = girders1;
                    }
                    else
                    {
                        latticeGirders = girders2;
                    }
                }
                else
                {
                    List<LatticeGirderBase> girders1 = arrangement.LatticeGirders.OfType<LatticeGirderBase>().Where(n => n.IsInZoneC && Math.Abs(n.Direction.Y - 1) < 0.001).ToList();
                    List<LatticeGirderBase> girders2 = arrangement.LatticeGirders.OfType<LatticeGirderBase>().Where(n => n.IsInZoneC && Math.Abs(n.Direction.Y + 1) < 0.001).ToList();

                    if (girders1.Count >= girders2.Count)
                    {
                        latticeGirders = girders1;
                    }
                    else
                    {
                        latticeGirders = girders2;
                    }
                }

                // With fewer than two girders the loop does not run and the gap stays 0, which
                // passes the limit check.
                double maxDistance = 0;

                // Pairs are taken in list order, with no sorting here, so the result depends on
                // how the build ordered the girders. Each gap is measured from girder i's base
                // point to the plumb point on the line through girder i+1 along girder i's
                // direction.
                for (int index = 0; index < latticeGirders.Count - 1; index++)
                {
                    maxDistance = Math.Max(maxDistance, VectorGeo.Distance(latticeGirders[index].BasePoint, VectorGeo.GetPlumbPointOnLine(latticeGirders[index + 1].BasePoint, latticeGirders[index + 1].BasePoint + latticeGirders[index].Direction, latticeGirders[index].BasePoint)));
                }

                arrangement.MaxDistanceZoneC[EMeasurementUnit.mm] = maxDistance;

                if (model.LatticeGirder.Direction == ELatticeGirderDirection.Horizontal)
                {
                    // Zone D uses every girder that is not shortened, whatever its zone flag.
                    List<LatticeGirderBase> girders1 = arrangement.LatticeGirders.OfType<LatticeGirderBase>().Where(n => !n.IsShorten && Math.Abs(n.Direction.X - 1)< 0.001).ToList();
                    List<LatticeGirderBase> girders2 = arrangement.LatticeGirders.OfType<LatticeGirderBase>().Where(n => !n.IsShorten && Math.Abs(n.Direction.X + 1) < 0.001).ToList();

                    if (girders1.Count >= girders2.Count)
                    {
                        latticeGirders = girders1;
                    }
                    else
                    {
                        latticeGirders = girders2;
                    }
                }
                else
                {
                    List<LatticeGirderBase> girders1 = arrangement.LatticeGirders.OfType<LatticeGirderBase>().Where(n => !n.IsShorten && Math.Abs(n.Direction.Y - 1) < 0.001).ToList();
                    List<LatticeGirderBase> girders2 = arrangement.LatticeGirders.OfType<LatticeGirderBase>().Where(n => !n.IsShorten && Math.Abs(n.Direction.Y + 1) < 0.001).ToList();

                    if (girders1.Count >= girders2.Count)
                    {
                        latticeGirders = girders1;
                    }
                    else
                    {
                        latticeGirders = girders2;
                    }
                }

                maxDistance = 0;

                for (int index = 0; index < latticeGirders.Count - 1; index++)
                {
                    maxDistance = Math.Max(maxDistance, VectorGeo.Distance(latticeGirders[index].BasePoint, VectorGeo.GetPlumbPointOnLine(latticeGirders[index + 1].BasePoint, latticeGirders[index + 1].BasePoint + latticeGirders[index].Direction, latticeGirders[index].BasePoint)));
                }

                // Limits: zone C at most 1.701·d and zone D at most 3.501·d. For d = 200 these are
                // 340.2 and 700.2.
                arrangement.MaxDistanceZoneD[EMeasurementUnit.mm] = maxDistance;

                (arrangement as LatticeGirderArrangement).IsAllowableDistanceMaintained = arrangement.MaxDistanceZoneC[EMeasurementUnit.mm] <= (model.Slab.d * 1.701) && arrangement.MaxDistanceZoneD[EMeasurementUnit.mm] <= (model.Slab.d * 3.501);
            }
        }

        /// <summary>
        /// Returns the same zone C gap that MeasureGirderDistance computes, without storing it.
        /// RemoveGirdersByJoints uses it to drop arrangements whose spacing grew past sc + 1 after
        /// girders were moved or removed.
        /// </summary>
        protected double GirderDistanceInZoneC(ILatticeGirderArrangementStrategyModel model, ILatticeGirderArrangement arrangement)
        {
            List<LatticeGirderBase> latticeGirders;
            if (model.LatticeGirder.Direction == ELatticeGirderDirection.Horizontal)
            {
                List<LatticeGirderBase> girders1 = arrangement.LatticeGirders.OfType<LatticeGirderBase>().Where(n => n.IsInZoneC && Math.Abs(n.Direction.X - 1) < 0.001).ToList();
                List<LatticeGirderBase> girders2 = arrangement.LatticeGirders.OfType<LatticeGirderBase>().Where(n => n.IsInZoneC && Math.Abs(n.Direction.X + 1) < 0.001).ToList();

                if (girders1.Count >= girders2.Count)
                {
                    latticeGirders = girders1;
                }
                else
                {
                    latticeGirders = girders2;
                }
            }
            else
            {
                List<LatticeGirderBase> girders1 = arrangement.LatticeGirders.OfType<LatticeGirderBase>().Where(n => n.IsInZoneC && Math.Abs(n.Direction.Y - 1) < 0.001).ToList();
                List<LatticeGirderBase> girders2 = arrangement.LatticeGirders.OfType<LatticeGirderBase>().Where(n => n.IsInZoneC && Math.Abs(n.Direction.Y + 1) < 0.001).ToList();

                if (girders1.Count >= girders2.Count)
                {
                    latticeGirders = girders1;
                }
                else
                {
                    latticeGirders = girders2;
                }
            }

            // 0 when fewer than two zone C girders point the dominant way.
            double maxDistance = 0;

            for (int index = 0; index < latticeGirders.Count - 1; index++)
            {
                maxDistance = Math.Max(maxDistance, VectorGeo.Distance(latticeGirders[index].BasePoint, VectorGeo.GetPlumbPointOnLine(latticeGirders[index + 1].BasePoint, latticeGirders[index + 1].BasePoint + latticeGirders[index].Direction, latticeGirders[index].BasePoint)));
            }

            return maxDistance;
        }

        /// <summary>
        /// Replaces Arrangements with the caller's list object and checks it. Later passes on this
        /// instance then work on that same list.
        /// </summary>
        public void ReinforcementDetermined(ILatticeGirderArrangementStrategyModel model, List<ILatticeGirderArrangement> arrangements)
        {
            this.Arrangements = arrangements;
            this.ReinforcementDetermined(model);
        }

        /// <summary>
        /// For each arrangement, widens the outer ring in 10-unit steps until the provided
        /// reinforcement meets the stepped requirement, or the steps run out. The step reached is
        /// recorded in ls_prov.
        /// </summary>
        protected void ReinforcementDetermined(ILatticeGirderArrangementStrategyModel model)
        {
            foreach (var arrangement in this.Arrangements)
            {
                int index = 0;
                bool isSufficientReinforcement = true;
                bool forceExit = false;

                // A step: with index = 2 the last ring width grows by 20, and ls_prov becomes
                // ls_req + 20. The loop ends on success, on a hard failure, or once index reaches
                // the count of AsReqUaDelta1cm.
                do
                {
                    // ToList copies the widths, so widening the last ring does not change the
                    // model's list between steps.
                    IList<double> widths = model.CircularRingWidths.ToList();
                    widths[widths.Count - 1] += index * 10;

                    ReinforcementCalculation reinforcementCalculation = new ReinforcementCalculation(model.Column, widths, arrangement.LatticeGirders, model.Openings);
                    (arrangement as LatticeGirderArrangement).ReinforcementCalculation = reinforcementCalculation;
                    (arrangement as LatticeGirderArrangement).AsProv = reinforcementCalculation.AsProv();

                    isSufficientReinforcement = true;

                    // A missing result, or a ring count that differs from the requirement, cannot
                    // be compared. The check fails at once without further widening.
                    if (arrangement?.AsProv == null || arrangement.AsProv.Count != model.AsReq.Count)
                    {
                        isSufficientReinforcement = false;
                        forceExit = true;
                    }
                    else
                    {
                        // Every ring except the last must meet its fixed requirement. A shortfall
                        // there is final, because widening only changes the last ring.
                        for (int iIndex = 0; iIndex < model.AsReq.Count - 1; iIndex++)
                        {
                            if (model.AsReq[iIndex] > (arrangement.AsProv[iIndex] + 0.001))
                            {
                                isSufficientReinforcement = false;
                                forceExit = true;

                                break;
                            }
                        }

                        // The last ring is compared with the requirement for the current widening
                        // step. The first pass reads index 0, so AsReqUaDelta1cm needs at least
                        // one entry. A shortfall here only triggers another, wider step.
                        if (model.AsReqUaDelta1cm[index] > arrangement.AsProv.Last() + 0.001)
                        {
                            isSufficientReinforcement = false;
                        }
                    }

                    (arrangement as LatticeGirderArrangement).ls_prov[EMeasurementUnit.mm] = model.ls_req + index * 10;

                    // ls_prov is written before this exit, so a hard failure still records the
                    // step reached. After the loop, IsSufficientReinforcement takes the final
                    // outcome.
                    if (forceExit)
                    {
                        break;
                    }

                    index++;
                }
                while (!isSufficientReinforcement && index < model.AsReqUaDelta1cm.Count);

                (arrangement as LatticeGirderArrangement).IsSufficientReinforcement = isSufficientReinforcement;
            }
        }

        /// <summary>
        /// Runs the bond check with its own ring widths. Success requires the ratio of the first
        /// ring to reach reqRohBondProof15d. Without bond widths the arrangements keep whatever
        /// bond result they had.
        /// </summary>
        protected void BondProofReinforcementDetermined(ILatticeGirderArrangementStrategyModel model)
        {
            if(model.BondProofCircularRingWidths == null || model.BondProofCircularRingWidths.Count == 0)
            {
                return;
            }

            foreach(var arrangement in this.Arrangements)
            {
                IList<double> widths = model.BondProofCircularRingWidths.ToList();

                // The calculation switches to its bond values. AsProv and Areas are computed first
                // because Rohs is derived from them. Only Rohs[0] decides IsSuccess, and missing
                // Rohs counts as failure.
                ReinforcementCalculation reinforcementCalculation = new ReinforcementCalculation(model.Column, widths, arrangement.LatticeGirders, model.Openings) { UseBondProofAsValues = true};

                (arrangement as LatticeGirderArrangement).BondProof.ReinforcementCalculation = reinforcementCalculation;
                (arrangement as LatticeGirderArrangement).BondProof.AsProv = reinforcementCalculation.AsProv();
                (arrangement as LatticeGirderArrangement).BondProof.Areas = reinforcementCalculation.Areas();

                (arrangement as LatticeGirderArrangement).BondProof.Rohs = reinforcementCalculation.Rohs((arrangement as LatticeGirderArrangement).BondProof.AsProv, (arrangement as LatticeGirderArrangement).BondProof.Areas);

                (arrangement as LatticeGirderArrangement).BondProof.IsSuccess = (arrangement as LatticeGirderArrangement).BondProof?.Rohs != null && model.reqRohBondProof15d <= (arrangement as LatticeGirderArrangement).BondProof.Rohs[0];
            }
        }

        /// <summary>
        /// Treats each pair of opposite corners as an axis-aligned box. It returns true when the
        /// boxes share any area or only touch, because the four comparisons per axis amount to
        /// "each minimum ≤ the other maximum". Example: X ranges [0,10] and [10,20] count as
        /// overlapping.
        /// </summary>
        protected bool IsOverlaRectangles(Vector2D p0, Vector2D p1, Vector2D v0, Vector2D v1)
        {
            double pxmin = Math.Min(p0.X, p1.X);
            double pymin = Math.Min(p0.Y, p1.Y);
            double pxmax = Math.Max(p0.X, p1.X);
            double pymax = Math.Max(p0.Y, p1.Y);

            double vxmin = Math.Min(v0.X, v1.X);
            double vymin = Math.Min(v0.Y, v1.Y);
            double vxmax = Math.Max(v0.X, v1.X);
            double vymax = Math.Max(v0.Y, v1.Y);

            bool b = (pxmin <= vxmin && pxmax >= vxmin) || (pxmin <= vxmax && pxmax >= vxmax) || (vxmin <= pxmin && vxmax >= pxmin) || (vxmin <= pxmax && vxmax >= pxmax);
            b = b && ((pymin <= vymin && pymax >= vymin) || (pymin <= vymax && pymax >= vymax) || (vymin <= pymin && vymax >= pymin) || (vymin <= pymax && vymax >= pymax));

            return b;
        }

        /// <summary>
        /// True when the box spanned by v0 and v1 lies wholly inside the box spanned by p0 and p1,
        /// edges included. RemoveGirdersByBladeColumns passes the strip as p0/p1 and the girder
        /// footprint as v0/v1.
        /// </summary>
        protected bool IsRectangle2InRectangle1(Vector2D p0, Vector2D p1, Vector2D v0, Vector2D v1)
        {
            double pxmin = Math.Min(p0.X, p1.X);
            double pymin = Math.Min(p0.Y, p1.Y);
            double pxmax = Math.Max(p0.X, p1.X);
            double pymax = Math.Max(p0.Y, p1.Y);

            double vxmin = Math.Min(v0.X, v1.X);
            double vymin = Math.Min(v0.Y, v1.Y);
            double vxmax = Math.Max(v0.X, v1.X);
            double vymax = Math.Max(v0.Y, v1.Y);

            return pxmin <= vxmin && pxmax >= vxmax && pymin <= vymin && pymax >= vymax;
        }

        /// <summary>
        /// Dispatches the grid move by column case: 5–7 use the circle routines, 8 the
        /// internal-corner routines and 9 the wall-end routines. Other cases change nothing.
        /// </summary>
        protected void DisplacementOfOuterGirderInFrontOfColumn(ILatticeGirderArrangementStrategyModel model)
        {
            // Crosswise arrangements always return here. Arrangements that are not
            // parallel-aligned return unless the case is 5–7. Parallel-aligned ones go on to the
            // switch for any case.
            if (!model.ParallelAligned || model.ArrangementStrategy == EArrangementStrategy.Crosswise)
                if (model.Column.GeoCase != 5 && model.Column.GeoCase != 6 && model.Column.GeoCase != 7 || model.ArrangementStrategy == EArrangementStrategy.Crosswise)
                    return;

            int geoCase = model.Column.GeoCase;
            switch (geoCase)
            {
                case 5:
                case 6:
                case 7:
                    {
                        foreach (var arrangement in this.Arrangements)
                        {
                            this.DisplacementOfOuterGirderInFrontOfColumnForCircularColumnsPerArrangement(model, arrangement);
                        }

                        break;
                    }
                case 8:
                    {
                        foreach (var arrangement in this.Arrangements)
                        {
                            this.DisplacementOfOuterGirderInFrontOfColumnForInternalCornerPerArrangement(model, arrangement);
                        }

                        break;
                    }
                case 9:
                    {
                        foreach (var arrangement in this.Arrangements)
                        {
                            this.DisplacementOfOuterGirderInFrontOfColumnForWallendPerArrangement(model, arrangement);
                        }

                        break;
                    }
                default:
                    {
                        return;
                    }
            }
        }

        /// <summary>
        /// Horizontal girders are moved on both the +X and −X sides, vertical girders on the +Y and
        /// −Y sides. Each side is handled on its own.
        /// </summary>
        protected void DisplacementOfOuterGirderInFrontOfColumnForCircularColumnsPerArrangement(ILatticeGirderArrangementStrategyModel model, ILatticeGirderArrangement arrangement)
        {
            if (model.LatticeGirder.Direction == ELatticeGirderDirection.Horizontal)
            {
                this.DisplacementOfOuterGirderInFrontOfColumnForCircularColumnsPerArrangement_Right(model, arrangement);
                this.DisplacementOfOuterGirderInFrontOfColumnForCircularColumnsPerArrangement_Left(model, arrangement);
            }
            else
            {
                this.DisplacementOfOuterGirderInFrontOfColumnForCircularColumnsPerArrangement_Top(model, arrangement);
                this.DisplacementOfOuterGirderInFrontOfColumnForCircularColumnsPerArrangement_Down(model, arrangement);
            }
        }

        /// <summary>
        /// Moves the pair of front girders pointing +X back toward −X so they line up with the 200
        /// grid of the nearest back girder, while staying clear of a circle of radius a/2 around
        /// the origin. Both moved girders are lengthened by the shift rounded up to 200.
        /// </summary>
        protected void DisplacementOfOuterGirderInFrontOfColumnForCircularColumnsPerArrangement_Right(ILatticeGirderArrangementStrategyModel model, ILatticeGirderArrangement arrangement)
        {
            Vector2D direction = new Vector2D(1, 0);

            // The front girder furthest toward +Y is the one measured against the circle.
            ILatticeGirder girder = arrangement.LatticeGirders
                .Where(n => n.IsFrontOfColumn && (n.Direction - direction).Length < 0.001)
                .OrderByDescending(n => n.BasePoint.Y)
                .FirstOrDefault();

            if (girder == null)
            {
                return;
            }

            // The reference back girder is the one just above Y = 0. Failing that it is the one
            // just below, and with neither nothing moves.
            ILatticeGirder firstGirder = arrangement.LatticeGirders
                .Where(n => n.IsFrontOfColumn == false && n.BasePoint.Y > 0 && (n.Direction - direction).Length < 0.001)
                .OrderBy(n => n.BasePoint.Y)
                .FirstOrDefault();

            if(firstGirder == null)
            {
                firstGirder = arrangement.LatticeGirders
                .Where(n => n.IsFrontOfColumn == false && n.BasePoint.Y < 0 && (n.Direction - direction).Length < 0.001)
                .OrderByDescending(n => n.BasePoint.Y)
                .FirstOrDefault();

                if(firstGirder == null)
                {
                    return;
                }
            }

            // The circle is intersected 30 below the front girder's base, and the distance to the
            // second intersection point bounds how far the girder may move.
            Vector2D referencePoint = girder.BasePoint + new Vector2D(0, -30);

            Vector2D p1 = new Vector2D();
            Vector2D p2 = new Vector2D();

            VectorGeo.IntersectionLineCircle(new Vector2D(), model.Column.a / 2, referencePoint, direction * -1, ref p1, ref p2);

            // No move when the intersection yields no points.
            if (p1 == null || p2 == null)
            {
                return;
            }

            double minimumDistance = (referencePoint - p2).Length;
            // Distance along X from the back girder to the front girder. A front girder that is
            // not ahead of it is left alone.
            double distance = girder.BasePoint.X - firstGirder.BasePoint.X;

            if (distance < 0.1)
            {
                return;
            }

            double dim = model.Column.a / 2;

            // minX0 and xA come from the circle radius and the girder's offset from the axis. xA
            // is rounded down to a multiple of 200. Example: dim = 200 and Y = 150 give minX0 =
            // 80, sqrt(32000 − 6400) = 160, and xA = 40, rounded down to 0.
            double minX0 = dim - Math.Abs(girder.BasePoint.Y) + 30;

            double xA = dim - Math.Sqrt(2 * minX0 * dim - Math.Pow(minX0, 2));
            xA = MathPlus.RoundDown<int>(xA / 200.0) * 200;

            // xB is the leftover past whole 200 steps beyond the circle limit. Example: distance =
            // 500 and minimumDistance = 140 give ceil(360 / 200) = 2 steps and xB = 500 − 400 =
            // 100.
            int newCountOfComponents = MathPlus.RoundUp<int>((distance - minimumDistance) / 200);
            double xB = distance - newCountOfComponents * 200;

            // The shift is xA, or xB if xB is larger. Each counts only if it is at most
            // minimumDistance. In the example xA = 0 and xB = 100, so the shift is 100.
            double maxDifference = xA <= minimumDistance ? xA : -1;
            maxDifference = xB <= minimumDistance && xB > maxDifference ? xB : maxDifference;

            // A zero or negative shift means no candidate fit within the circle limit, so nothing
            // moves.
            if (maxDifference <= 0)
            {
                return;
            }

            // The lengthening is the shift rounded up to 200, so a shift of 100 adds 200 to the
            // length.
            int adder = MathPlus.RoundUp<int>(maxDifference / 200d) * 200;

            // The base point is changed in place, and the length cast assumes an
            // LatticeGirderFDBII girder.
            girder.BasePoint.X -= maxDifference;

            (girder as LatticeGirderFDBII).Length = (girder as LatticeGirderFDBII).Length + adder;

            // The front girder furthest toward −Y gets the same shift and lengthening, so the
            // outer pair stays aligned.
            ILatticeGirder firstBackGirder = arrangement.LatticeGirders
                .Where(n => n.IsFrontOfColumn && (n.Direction - direction).Length < 0.001)
                .OrderBy(n => n.BasePoint.Y)
                .FirstOrDefault();

            if(firstBackGirder == null)
            {
                return;
            }

            firstBackGirder.BasePoint.X -= maxDifference;
            (firstBackGirder as LatticeGirderFDBII).Length = (firstBackGirder as LatticeGirderFDBII).Length + adder;
        }

        /// <summary>
        /// Mirror of the +X routine for girders pointing −X. Distance is measured from the front
        /// girder to the back girder, and the pair moves toward +X.
        /// </summary>
        protected void DisplacementOfOuterGirderInFrontOfColumnForCircularColumnsPerArrangement_Left(ILatticeGirderArrangementStrategyModel model, ILatticeGirderArrangement arrangement)
        {
            Vector2D direction = new Vector2D(-1, 0);

            ILatticeGirder girder = arrangement.LatticeGirders
                .Where(n => n.IsFrontOfColumn && (n.Direction - direction).Length < 0.001)
                .OrderByDescending(n => n.BasePoint.Y)
                .FirstOrDefault();

            if (girder == null)
            {
                return;
            }

            ILatticeGirder firstGirder = arrangement.LatticeGirders
                .Where(n => n.IsFrontOfColumn == false && n.BasePoint.Y > 0 && (n.Direction - direction).Length < 0.001)
                .OrderBy(n => n.BasePoint.Y)
                .FirstOrDefault();

            if (firstGirder == null)
            {
                firstGirder = arrangement.LatticeGirders
                .Where(n => n.IsFrontOfColumn == false && n.BasePoint.Y < 0 && (n.Direction - direction).Length < 0.001)
                .OrderByDescending(n => n.BasePoint.Y)
                .FirstOrDefault();

                if (firstGirder == null)
                {
                    return;
                }
            }

            // Same 30-unit Y offset below the base as on the +X side.
            Vector2D referencePoint = girder.BasePoint + new Vector2D(0, -30);

            Vector2D p1 = new Vector2D();
            Vector2D p2 = new Vector2D();

            VectorGeo.IntersectionLineCircle(new Vector2D(), model.Column.a / 2, referencePoint, direction * -1, ref p1, ref p2);

            if (p1 == null || p2 == null)
            {
                return;
            }

            double minimumDistance = (referencePoint - p2).Length;
            // The sign is reversed relative to the +X side because these girders point −X.
            double distance = firstGirder.BasePoint.X - girder.BasePoint.X;

            if (distance < 0.1)
            {
                return;
            }

            double dim = model.Column.a / 2;

            double minX0 = dim - Math.Abs(girder.BasePoint.Y) + 30;

            double xA = dim - Math.Sqrt(2 * minX0 * dim - Math.Pow(minX0, 2));
            xA = MathPlus.RoundDown<int>(xA / 200.0) * 200;

            int newCountOfComponents = MathPlus.RoundUp<int>((distance - minimumDistance) / 200);
            double xB = distance - newCountOfComponents * 200;

            double maxDifference = xA <= minimumDistance ? xA : -1;
            maxDifference = xB <= minimumDistance && xB > maxDifference ? xB : maxDifference;

            if (maxDifference <= 0)
            {
                return;
            }

            int adder = MathPlus.RoundUp<int>(maxDifference / 200d) * 200;

            // Moves toward +X by the same rules and lengthens by the shift rounded up to 200.
            girder.BasePoint.X += maxDifference;
            (girder as LatticeGirderFDBII).Length = (girder as LatticeGirderFDBII).Length + adder;

            ILatticeGirder firstBackGirder = arrangement.LatticeGirders
                .Where(n => n.IsFrontOfColumn && (n.Direction - direction).Length < 0.001)
                .OrderBy(n => n.BasePoint.Y)
                .FirstOrDefault();

            if (firstBackGirder == null)
            {
                return;
            }

            firstBackGirder.BasePoint.X += maxDifference;
            (firstBackGirder as LatticeGirderFDBII).Length = (firstBackGirder as LatticeGirderFDBII).Length + adder;
        }

        /// <summary>
        /// Version of the grid move for girders pointing +Y. The roles of X and Y are swapped, the
        /// reference point sits 30 toward −X, and the pair moves toward −Y.
        /// </summary>
        protected void DisplacementOfOuterGirderInFrontOfColumnForCircularColumnsPerArrangement_Top(ILatticeGirderArrangementStrategyModel model, ILatticeGirderArrangement arrangement)
        {
            Vector2D direction = new Vector2D(0, 1);

            // The front girder furthest toward +X is the one measured.
            ILatticeGirder girder = arrangement.LatticeGirders
                .Where(n => n.IsFrontOfColumn && (n.Direction - direction).Length < 0.001)
                .OrderByDescending(n => n.BasePoint.X)
                .FirstOrDefault();

            if (girder == null)
            {
                return;
            }

            // The reference back girder is the one just right of X = 0, or failing that the one
            // just left.
            ILatticeGirder firstGirder = arrangement.LatticeGirders
                .Where(n => n.IsFrontOfColumn == false && n.BasePoint.X > 0 && (n.Direction - direction).Length < 0.001)
                .OrderBy(n => n.BasePoint.X)
                .FirstOrDefault();

            if (firstGirder == null)
            {
                firstGirder = arrangement.LatticeGirders
                .Where(n => n.IsFrontOfColumn == false && n.BasePoint.X < 0 && (n.Direction - direction).Length < 0.001)
                .OrderByDescending(n => n.BasePoint.X)
                .FirstOrDefault();

                if (firstGirder == null)
                {
                    return;
                }
            }

            Vector2D referencePoint = girder.BasePoint + new Vector2D(-30, 0);

            Vector2D p1 = new Vector2D();
            Vector2D p2 = new Vector2D();

            VectorGeo.IntersectionLineCircle(new Vector2D(), model.Column.a / 2, referencePoint, direction * -1, ref p1, ref p2);

            if (p1 == null || p2 == null)
            {
                return;
            }

            double minimumDistance = (referencePoint - p2).Length;
            double distance = girder.BasePoint.Y - firstGirder.BasePoint.Y;

            if (distance < 0.1)
            {
                return;
            }

            double dim = model.Column.a / 2;

            // Uses |X| of the front girder in place of |Y|, and otherwise the same xA formula.
            double minX0 = dim - Math.Abs(girder.BasePoint.X) + 30;

            double xA = dim - Math.Sqrt(2 * minX0 * dim - Math.Pow(minX0, 2));
            xA = MathPlus.RoundDown<int>(xA / 200.0) * 200;

            int newCountOfComponents = MathPlus.RoundUp<int>((distance - minimumDistance) / 200);
            double xB = distance - newCountOfComponents * 200;

            double maxDifference = xA <= minimumDistance ? xA : -1;
            maxDifference = xB <= minimumDistance && xB > maxDifference ? xB : maxDifference;

            if (maxDifference <= 0)
            {
                return;
            }

            int adder = MathPlus.RoundUp<int>(maxDifference / 200d) * 200;

            // Moves down in Y by the shift and lengthens by the shift rounded up to 200.
            girder.BasePoint.Y -= maxDifference;
            (girder as LatticeGirderFDBII).Length = (girder as LatticeGirderFDBII).Length + adder;

            // The front girder furthest toward −X gets the same change.
            ILatticeGirder firstBackGirder = arrangement.LatticeGirders
                .Where(n => n.IsFrontOfColumn && (n.Direction - direction).Length < 0.001)
                .OrderBy(n => n.BasePoint.X)
                .FirstOrDefault();

            if (firstBackGirder == null)
            {
                return;
            }

            firstBackGirder.BasePoint.Y -= maxDifference;
            (firstBackGirder as LatticeGirderFDBII).Length = (firstBackGirder as LatticeGirderFDBII).Length + adder;
        }

        /// <summary>
        /// Version for girders pointing −Y. Distance is measured from the front girder up to the
        /// back girder, and the pair moves toward +Y.
        /// </summary>
        protected void DisplacementOfOuterGirderInFrontOfColumnForCircularColumnsPerArrangement_Down(ILatticeGirderArrangementStrategyModel model, ILatticeGirderArrangement arrangement)
        {
            Vector2D direction = new Vector2D(0, -1);

            ILatticeGirder girder = arrangement.LatticeGirders
                .Where(n => n.IsFrontOfColumn && (n.Direction - direction).Length < 0.001)
                .OrderByDescending(n => n.BasePoint.X)
                .FirstOrDefault();

            if (girder == null)
            {
                return;
            }

            ILatticeGirder firstGirder = arrangement.LatticeGirders
                .Where(n => n.IsFrontOfColumn == false && n.BasePoint.X > 0 && (n.Direction - direction).Length < 0.001)
                .OrderBy(n => n.BasePoint.X)
                .FirstOrDefault();

            if (firstGirder == null)
            {
                firstGirder = arrangement.LatticeGirders
                .Where(n => n.IsFrontOfColumn == false && n.BasePoint.X < 0 && (n.Direction - direction).Length < 0.001)
                .OrderByDescending(n => n.BasePoint.X)
                .FirstOrDefault();

                if (firstGirder == null)
                {
                    return;
                }
            }

            Vector2D referencePoint = girder.BasePoint + new Vector2D(-30, 0);

            Vector2D p1 = new Vector2D();
            Vector2D p2 = new Vector2D();

            VectorGeo.IntersectionLineCircle(new Vector2D(), model.Column.a / 2, referencePoint, direction * -1, ref p1, ref p2);

            if (p1 == null || p2 == null)
            {
                return;
            }

            double minimumDistance = (referencePoint - p2).Length;
            // The subtraction is reversed because these girders point −Y.
            double distance = firstGirder.BasePoint.Y - girder.BasePoint.Y;

            if (distance < 0.1)
            {
                return;
            }

            double dim = model.Column.a / 2;

            double minX0 = dim - Math.Abs(girder.BasePoint.X) + 30;

            double xA = dim - Math.Sqrt(2 * minX0 * dim - Math.Pow(minX0, 2));
            xA = MathPlus.RoundDown<int>(xA / 200.0) * 200;

            int newCountOfComponents = MathPlus.RoundUp<int>((distance - minimumDistance) / 200);
            double xB = distance - newCountOfComponents * 200;

            double maxDifference = xA <= minimumDistance ? xA : -1;
            maxDifference = xB <= minimumDistance && xB > maxDifference ? xB : maxDifference;

            if (maxDifference <= 0)
            {
                return;
            }

            int adder = MathPlus.RoundUp<int>(maxDifference / 200d) * 200;

            // Moves up in Y by the shift, with the same rounded lengthening.
            girder.BasePoint.Y += maxDifference;
            (girder as LatticeGirderFDBII).Length = (girder as LatticeGirderFDBII).Length + adder;

            ILatticeGirder firstBackGirder = arrangement.LatticeGirders
                .Where(n => n.IsFrontOfColumn && (n.Direction - direction).Length < 0.001)
                .OrderBy(n => n.BasePoint.X)
                .FirstOrDefault();

            if (firstBackGirder == null)
            {
                return;
            }

            firstBackGirder.BasePoint.Y += maxDifference;
            (firstBackGirder as LatticeGirderFDBII).Length = (firstBackGirder as LatticeGirderFDBII).Length + adder;
        }

        /// <summary>
        /// Horizontal girders use the ParallelA routines on both the +X and −X sides. Vertical
        /// girders use one ParallelB routine, which only handles girders pointing −Y.
        /// </summary>
        protected void DisplacementOfOuterGirderInFrontOfColumnForWallendPerArrangement(ILatticeGirderArrangementStrategyModel model, ILatticeGirderArrangement arrangement)
        {
            if (model.LatticeGirder.Direction == ELatticeGirderDirection.Horizontal)
            {
                this.DisplacementOfOuterGirderInFrontOfColumnForWallendPerArrangement_ParallelA_Right(model, arrangement);
                this.DisplacementOfOuterGirderInFrontOfColumnForWallendPerArrangement_ParallelA_Left(model, arrangement);
            }
            else
            {
                this.DisplacementOfOuterGirderInFrontOfColumnForWallendPerArrangement_ParallelB(model, arrangement);
            }
        }

        /// <summary>
        /// Moves every back girder pointing +X so that its offset from the nearest front girder
        /// becomes a multiple of 200. The move is made only when the leftover is below half the
        /// column width a and below half of sc.
        /// </summary>
        protected void DisplacementOfOuterGirderInFrontOfColumnForWallendPerArrangement_ParallelA_Right(ILatticeGirderArrangementStrategyModel model, ILatticeGirderArrangement arrangement)
        {
            Vector2D direction = new Vector2D(1, 0);

            List<ILatticeGirder> girdersUp = arrangement.LatticeGirders
                .Where(n => n.IsFrontOfColumn && (n.Direction - direction).Length < 0.001)
                .OrderBy(n => n.BasePoint.Y)
                .ToList();

            if (girdersUp.Count == 0)
            {
                return;
            }

            // Reference front girder: the one with the smallest X.
            ILatticeGirder firstGirder = girdersUp
                .OrderBy(n => n.BasePoint.X)
                .First();

            List<ILatticeGirder> girdersDown = arrangement.LatticeGirders
                .Where(n => n.IsFrontOfColumn == false && (n.Direction - direction).Length < 0.001)
                .OrderBy(n => n.BasePoint.Y)
                .ToList();

            if (girdersDown.Count == 0)
            {
                return;
            }

            // Reference back girder: the one with the largest X.
            ILatticeGirder lastGirder = girdersDown
                .OrderBy(n => n.BasePoint.X)
                .Last();

            Vector2D p0 = firstGirder.BasePoint;
            Vector2D p1 = lastGirder.BasePoint;

            double dec = p0.X - p1.X;
            // dx is the leftover past whole 200 steps. Example: dec = 530 gives 530 − 400 = 130.
            // With a = 400 and sc = 300 the limit is 150, so all back girders move 130 toward +X.
            double dx = dec - MathPlus.RoundDown<int>(dec / 200.0) * 200;

            if (dx < Math.Min(model.Column.a / 2, model.sc / 2))
            {
                girdersDown.ToList().ForEach(n =>
                {
                    n.BasePoint.X += dx;

                    // After the move, a girder that is not shortened loses 200 when its required
                    // length falls more than 0.1 below its current length. Required length is
                    // computed at the new base point.
                    if (this.RequiredGirderLength(model, n, n.BasePoint.X, n.BasePoint.Y, model.ls_req) < n.Length - 0.1 && !(n as LatticeGirderBase).IsShorten)
                    {
                        (n as LatticeGirderBase).Length -= 200;
                    }

                });
            }
        }

        /// <summary>
        /// Mirror for girders pointing −X. Front and back references are taken at the opposite X
        /// ends, and the back girders move toward −X.
        /// </summary>
        protected void DisplacementOfOuterGirderInFrontOfColumnForWallendPerArrangement_ParallelA_Left(ILatticeGirderArrangementStrategyModel model, ILatticeGirderArrangement arrangement)
        {
            Vector2D direction = new Vector2D(-1, 0);

            List<ILatticeGirder> girdersUp = arrangement.LatticeGirders
                .Where(n => n.IsFrontOfColumn && (n.Direction - direction).Length < 0.001)
                .OrderBy(n => n.BasePoint.Y)
                .ToList();

            if (girdersUp.Count == 0)
            {
                return;
            }

            // The largest X among the front girders.
            ILatticeGirder firstGirder = girdersUp
                .OrderByDescending(n => n.BasePoint.X)
                .First();

            List<ILatticeGirder> girdersDown = arrangement.LatticeGirders
                .Where(n => n.IsFrontOfColumn == false && (n.Direction - direction).Length < 0.001)
                .OrderBy(n => n.BasePoint.Y)
                .ToList();

            if (girdersDown.Count == 0)
            {
                return;
            }

            // Descending order and then Last gives the smallest X among the back girders.
            ILatticeGirder lastGirder = girdersDown
                .OrderByDescending(n => n.BasePoint.X)
                .Last();

            Vector2D p0 = firstGirder.BasePoint;
            Vector2D p1 = lastGirder.BasePoint;

            // Same leftover and limit as the +X side. The back girders shift by dx toward −X.
            double dec = p1.X - p0.X;
            double dx = dec - MathPlus.RoundDown<int>(dec / 200.0) * 200;

            if (dx < Math.Min(model.Column.a / 2, model.sc / 2))
            {
                girdersDown.ToList().ForEach(n =>
                {
                    n.BasePoint.X -= dx;

                    if (this.RequiredGirderLength(model, n, n.BasePoint.X, n.BasePoint.Y, model.ls_req) < n.Length - 0.1 && !(n as LatticeGirderBase).IsShorten)
                    {
                        (n as LatticeGirderBase).Length -= 200;
                    }
                });
            }
        }

        /// <summary>
        /// Aligns back girders pointing −Y with the front girder furthest up, on the 200 grid. A
        /// small leftover shifts them down. A large one shifts them up by the rest of the step,
        /// unless a perpendicular joint is present.
        /// </summary>
        protected void DisplacementOfOuterGirderInFrontOfColumnForWallendPerArrangement_ParallelB(ILatticeGirderArrangementStrategyModel model, ILatticeGirderArrangement arrangement)
        {
            Vector2D direction = new Vector2D(0, -1);

            List<ILatticeGirder> girdersUp = arrangement.LatticeGirders
                .Where(n => n.IsFrontOfColumn && (n.Direction - direction).Length < 0.001)
                .OrderBy(n => n.BasePoint.X)
                .ToList();

            if (girdersUp.Count == 0)
            {
                return;
            }

            // Reference front girder: the highest one.
            ILatticeGirder firstGirder = girdersUp
                .OrderBy(n => n.BasePoint.Y)
                .Last();

            List<ILatticeGirder> girdersDown = arrangement.LatticeGirders
                .Where(n => n.IsFrontOfColumn == false && (n.Direction - direction).Length < 0.001)
                .OrderBy(n => n.BasePoint.X)
                .ToList();

            if (girdersDown.Count == 0)
            {
                return;
            }

            // Reference back girder: the highest one.
            ILatticeGirder lastGirder = girdersDown
                .OrderBy(n => n.BasePoint.Y)
                .Last();

            Vector2D p0 = firstGirder.BasePoint;
            Vector2D p1 = lastGirder.BasePoint;

            double dec = p1.Y - p0.Y;
            // The leftover past whole 200 steps in Y.
            double dy = dec - MathPlus.RoundDown<int>(dec / 200.0) * 200;

            // Already on the grid, so nothing moves.
            if (dy < 0.01)
            {
                return;
            }

            // The limit here uses the column dimension b. Example: dec = 1170 gives dy = 170. With
            // b = 300 and sc = 300 the limit is 150, so the else branch runs.
            if (dy < Math.Min(model.Column.b / 2, model.sc / 2))
            {
                girdersDown.ToList().ForEach(n =>
                {
                    n.BasePoint.Y -= dy;

                    if (this.RequiredGirderLength(model, n, n.BasePoint.X, n.BasePoint.Y, model.ls_req) < n.Length - 0.1 && !(n as LatticeGirderBase).IsShorten)
                    {
                        (n as LatticeGirderBase).Length -= 200;
                    }

                    // A girder pushed below Y = 0 is moved up one whole step, which keeps it on
                    // the grid.
                    if (n.BasePoint.Y < 0)
                    {
                        n.BasePoint.Y += 200;
                    }
                });
            }
            else
            {
                // With a perpendicular joint the large-leftover case leaves the girders where they
                // are.
                if (model.LatticeGirder.JointPerpendicularToFDB)
                {
                    return;
                }

                girdersDown.ToList().ForEach(n =>
                {
                    // Moves up by 200 − dy, which is 30 for dy = 170. A girder that is not
                    // shortened gains 200 when its required length now exceeds its length by more
                    // than 0.1.
                    n.BasePoint.Y -= dy - 200;

                    if (this.RequiredGirderLength(model, n, n.BasePoint.X, n.BasePoint.Y, model.ls_req) > n.Length + 0.1 && !(n as LatticeGirderBase).IsShorten)
                    {
                        (n as LatticeGirderBase).Length += 200;
                    }
                });
            }
        }

        /// <summary>
        /// Horizontal girders use ParallelA, which only handles +X. Vertical girders use ParallelB,
        /// which only handles −Y.
        /// </summary>
        protected void DisplacementOfOuterGirderInFrontOfColumnForInternalCornerPerArrangement(ILatticeGirderArrangementStrategyModel model, ILatticeGirderArrangement arrangement)
        {
            if (model.LatticeGirder.Direction == ELatticeGirderDirection.Horizontal)
            {
                this.DisplacementOfOuterGirderInFrontOfColumnForInternalCornerPerArrangement_ParallelA(model, arrangement);
            }
            else
            {
                this.DisplacementOfOuterGirderInFrontOfColumnForInternalCornerPerArrangement_ParallelB(model, arrangement);
            }
        }

        /// <summary>
        /// Like the wall-end +X routine, but the reference back girder is the one with the smallest
        /// X. After a small shift, any girder whose base ends right of X = 0 is pulled back 200.
        /// </summary>
        protected void DisplacementOfOuterGirderInFrontOfColumnForInternalCornerPerArrangement_ParallelA(ILatticeGirderArrangementStrategyModel model, ILatticeGirderArrangement arrangement)
        {
            Vector2D direction = new Vector2D(1, 0);

            List<ILatticeGirder> girdersUp = arrangement.LatticeGirders
                .Where(n => n.IsFrontOfColumn && (n.Direction - direction).Length < 0.001)
                .OrderBy(n => n.BasePoint.Y)
                .ToList();


            if (girdersUp.Count == 0)
            {
                return;
            }

            // Smallest X among the front girders.
            ILatticeGirder firstGirder = girdersUp
                .OrderBy(n => n.BasePoint.X)
                .First();

            List<ILatticeGirder> girdersDown = arrangement.LatticeGirders
                .Where(n => n.IsFrontOfColumn == false && (n.Direction - direction).Length < 0.001)
                .OrderBy(n => n.BasePoint.Y)
                .ToList();

            if (girdersDown.Count == 0)
            {
                return;
            }

            // Smallest X among the back girders, where the wall-end version takes the largest.
            ILatticeGirder lastGirder = girdersDown
                .OrderBy(n => n.BasePoint.X)
                .First();

            Vector2D p0 = firstGirder.BasePoint;
            Vector2D p1 = lastGirder.BasePoint;

            double dec = p0.X - p1.X;

            // Example: dec = 530 gives dx = 130.
            double dx = dec - MathPlus.RoundDown<int>(dec / 200.0) * 200;

            // Same limit as the wall-end ParallelA, using min(a/2, sc/2).
            if (dx < Math.Min(model.Column.a / 2, model.sc / 2))
            {
                girdersDown.ToList().ForEach(n =>
                {
                    n.BasePoint.X += dx;

                    if (this.RequiredGirderLength(model, n, n.BasePoint.X, n.BasePoint.Y, model.ls_req) < n.Length - 0.1 && !(n as LatticeGirderBase).IsShorten)
                    {
                        (n as LatticeGirderBase).Length -= 200;
                    }
                
                    // Keeps the base point at or left of X = 0, moving it one whole step back when
                    // the shift crossed it.
                    if(n.BasePoint.X > 0)
                    {
                        n.BasePoint.X -= 200;
                    }
                });
            }
            else
            {
                // With a perpendicular joint the large-leftover case leaves the girders as they
                // are.
                if (model.LatticeGirder.JointPerpendicularToFDB)
                {
                    return;
                }

                girdersDown.ToList().ForEach(n =>
                {
                    // Moves back toward −X by 200 − dx. A girder that is not shortened gains 200
                    // when it now falls more than 0.1 short of its required length.
                    n.BasePoint.X -= 200 - dx;

                    if (this.RequiredGirderLength(model, n, n.BasePoint.X, n.BasePoint.Y, model.ls_req) > n.Length + 0.1 && !(n as LatticeGirderBase).IsShorten)
                    {
                        (n as LatticeGirderBase).Length += 200;
                    }
                });
            }
        }

        /// <summary>
        /// Same steps as the wall-end ParallelB, with two differences. The limit uses Column.a
        /// rather than b. There is no early return for a zero leftover, so dy = 0 moves nothing but
        /// still runs the shortening check.
        /// </summary>
        protected void DisplacementOfOuterGirderInFrontOfColumnForInternalCornerPerArrangement_ParallelB(ILatticeGirderArrangementStrategyModel model, ILatticeGirderArrangement arrangement)
        {
            Vector2D direction = new Vector2D(0, -1);

            List<ILatticeGirder> girdersUp = arrangement.LatticeGirders
                .Where(n => n.IsFrontOfColumn && (n.Direction - direction).Length < 0.001)
                .OrderBy(n => n.BasePoint.X)
                .ToList();

            if (girdersUp.Count == 0)
            {
                return;
            }

            ILatticeGirder firstGirder = girdersUp
                .OrderBy(n => n.BasePoint.Y)
                .Last();

            List<ILatticeGirder> girdersDown = arrangement.LatticeGirders
                .Where(n => n.IsFrontOfColumn == false && (n.Direction - direction).Length < 0.001)
                .OrderBy(n => n.BasePoint.X)
                .ToList();

            if (girdersDown.Count == 0)
            {
                return;
            }

            ILatticeGirder lastGirder = girdersDown
                .OrderBy(n => n.BasePoint.Y)
                .Last();

            Vector2D p0 = firstGirder.BasePoint;
            Vector2D p1 = lastGirder.BasePoint;

            double dec = p1.Y - p0.Y;

            // The leftover past whole 200 steps in Y, between the highest back and front girders.
            double dy = dec - MathPlus.RoundDown<int>(dec / 200.0) * 200;

            if (dy < Math.Min(model.Column.a / 2, model.sc / 2))
            {
                girdersDown.ToList().ForEach(n =>
                {
                    n.BasePoint.Y -= dy;

                    if (this.RequiredGirderLength(model, n, n.BasePoint.X, n.BasePoint.Y, model.ls_req) < n.Length - 0.1 && !(n as LatticeGirderBase).IsShorten)
                    {
                        (n as LatticeGirderBase).Length -= 200;
                    }

                    // A girder pushed below Y = 0 is moved up one whole step.
                    if(n.BasePoint.Y < 0)
                    {
                        n.BasePoint.Y += 200;
                    }
                });
            }
            else
            {
                // As elsewhere, a perpendicular joint blocks the large-leftover move.
                if (model.LatticeGirder.JointPerpendicularToFDB)
                {
                    return;
                }

                girdersDown.ToList().ForEach(n =>
                {
                    n.BasePoint.Y -= dy - 200;

                    if (this.RequiredGirderLength(model, n, n.BasePoint.X, n.BasePoint.Y, model.ls_req) > n.Length + 0.1 && !(n as LatticeGirderBase).IsShorten)
                    {
                        (n as LatticeGirderBase).Length += 200;
                    }
                });
            }
        }

        /// <summary>
        /// Picks the X or Y length formula from the girder's axis. The sense of the direction
        /// decides whether the base coordinate is added or subtracted. Any direction that is not
        /// axis-aligned throws.
        /// </summary>
        private double RequiredGirderLength(ILatticeGirderArrangementStrategyModel model, ILatticeGirder latticeGirder, double x0, double y0, double ls)
        {
            if (this.IsCollinearTo(latticeGirder.Direction, new Vector2D(1, 0)))
            {
                return this.RequiredGirderLength_ParallelX(model, x0, y0, ls, this.IsParallelTo(latticeGirder.Direction, new Vector2D(1, 0)));
            }
            else if (this.IsCollinearTo(latticeGirder.Direction, new Vector2D(0, 1)))
            {
                return this.RequiredGirderLength_ParallelY(model, x0, y0, ls, this.IsParallelTo(latticeGirder.Direction, new Vector2D(0, 1)));
            }

            throw new NotImplementedException("The girder direction is not supported.");
        }

        /// <summary>
        /// Length of an X-axis girder needed to reach anchorage ls past the column face at
        /// transverse offset y0. The result is rounded up to 200, plus one extra 200, and never
        /// below minGirderLength. When ls cannot reach the offset, the minimum is returned.
        /// </summary>
        private double RequiredGirderLength_ParallelX(ILatticeGirderArrangementStrategyModel model, double x0, double y0, double ls, bool isDirectionPlusX)
        {
            double currentColumnDimX = this.GetCurrentColumnDimensionX(model);
            double currentColumnDimY = this.GetCurrentColumnDimensionY(model);

            // A negative radicand means the offset exceeds ls, so the square root below would be
            // undefined.
            if (Math.Pow(ls, 2) - Math.Pow(Math.Abs(y0) + this.girderWidth / 4 - currentColumnDimY / 2, 2) < 0)
            {
                return this.minGirderLength;
            }

            // A girder pointing +X starting at x0 = −150 needs 150 more. Pointing −X, the sign
            // flips.
            double lengthCorrection = isDirectionPlusX ? -x0 : x0;

            // Example: ls = 500, y0 = 200, column 300 × 300 and girderWidth = 60 give an offset of
            // 200 + 15 − 150 = 65. sqrt(250000 − 4225) = 495.76, and 495.76 + 150 + 150 = 795.76.
            // Rounding up over 200 gives 4 steps, plus 1 makes 5, so the length is 1000.
            double length = Math.Max(this.minGirderLength, (MathPlus.RoundUp<int>((Math.Sqrt(Math.Pow(ls, 2) - Math.Pow(Math.Abs(y0) + this.girderWidth / 4 - currentColumnDimY / 2, 2)) + lengthCorrection + currentColumnDimX / 2) / 200d) + 1) * 200);

            return length;
        }

        /// <summary>
        /// Same as the X version with the axes swapped: |x0| is the transverse offset and y0 the
        /// start along the girder.
        /// </summary>
        private double RequiredGirderLength_ParallelY(ILatticeGirderArrangementStrategyModel model, double x0, double y0, double ls, bool isDirectionPlusY)
        {
            double currentColumnDimX = this.GetCurrentColumnDimensionX(model);
            double currentColumnDimY = this.GetCurrentColumnDimensionY(model);

            if (Math.Pow(ls, 2) - Math.Pow(Math.Abs(x0) + this.girderWidth / 4 - currentColumnDimX / 2, 2) < 0)
            {
                return this.minGirderLength;
            }

            double lengthCorrection = isDirectionPlusY ? -y0 : y0;

            double length = Math.Max(this.minGirderLength, (MathPlus.RoundUp<int>((Math.Sqrt(Math.Pow(ls, 2) - Math.Pow(Math.Abs(x0) + this.girderWidth / 4 - currentColumnDimX / 2, 2)) + lengthCorrection + currentColumnDimY / 2) / 200d) + 1) * 200);

            return length;
        }

        /// <summary>
        /// Zero 2D cross product within an absolute 0.001. The tolerance is not scaled by the
        /// vector lengths.
        /// </summary>
        private bool IsCollinearTo(Vector2D vector1, Vector2D vector2)
        {
            double crossProduct = vector1.X * vector2.Y - vector2.X * vector1.Y;

            return Math.Abs(crossProduct) < 0.001;
        }

        /// <summary>
        /// Same axis and same sense. Example: (−1,0) against (1,0) is collinear, but the dot
        /// product −1 does not equal the length product 1, so the result is false.
        /// </summary>
        private bool IsParallelTo(Vector2D vector1, Vector2D vector2)
        {
            if (!this.IsCollinearTo(vector1, vector2))
            {
                return false;
            }

            double dotProduct = vector1.X * vector2.X + vector1.Y * vector2.Y;
            double lengthProduct = vector1.Length * vector2.Length;

            return Math.Abs(dotProduct - lengthProduct) < 0.001;
        }

        /// <summary>
        /// Every case from 1 to 10 uses a as the X extent. Any other case throws.
        /// </summary>
        private double GetCurrentColumnDimensionX(ILatticeGirderArrangementStrategyModel model)
        {
            switch (model.Column.GeoCase)
            {
                case 1:
                case 2:
                case 3:
                case 4:
                case 5:
                case 6:
                case 7:
                case 8:
                case 9:
                case 10:
                    return model.Column.a;
                default:
                    throw new NotImplementedException();
            }
        }

        /// <summary>
        /// Cases 5–8 use a for Y too, so X and Y are the same there. Cases 1–4, 9 and 10 use b. Any
        /// other case throws.
        /// </summary>
        private double GetCurrentColumnDimensionY(ILatticeGirderArrangementStrategyModel model)
        {
            switch (model.Column.GeoCase)
            {
                case 1:
                case 2:
                case 3:
                case 4:
                    return model.Column.b;
                case 5:
                case 6:
                case 7:
                case 8:
                    return model.Column.a;
                case 9:
                case 10:
                    return model.Column.b;
                default:
                    throw new NotImplementedException();
            }
        }

        /// <summary>
        /// Replaces each arrangement's girder list with the pieces the split strategy returns,
        /// bounded by the model's minimum and maximum girder length. Order is kept: the pieces of
        /// one girder follow the pieces of the one before.
        /// </summary>
        protected void SplitGirders(ILatticeGirderArrangementStrategyModel model)
        {
            SplitLatticeGirdersOptimizedStrategie splitLatticeGirdersStrategie = new SplitLatticeGirdersOptimizedStrategie(model.LatticeGirder.MinLatticeGirderLength, model.LatticeGirder.MaxLatticeGirderLength);

            // Only LatticeGirderArrangement instances are split. The new list replaces the old
            // one, so an earlier reference to the old list no longer reflects the arrangement.
            this.Arrangements.OfType<LatticeGirderArrangement>().ToList().ForEach(n =>
            {
                List<ILatticeGirder> splitLatticeGirders = new List<ILatticeGirder>();

                foreach (var latticeGirder in n.LatticeGirders)
                {
                    splitLatticeGirdersStrategie.SplitLatticeGirderList(latticeGirder).ForEach(m =>
                    {
                        splitLatticeGirders.Add(m);
                    });
                }

                n.LatticeGirders = splitLatticeGirders;
            });
        }

        /// <summary>
        /// Clears the strip of a joint parallel to FDB. A girder overlapping the strip is moved
        /// just outside it when that leaves at least 60 to its neighbour, and is removed otherwise.
        /// Arrangements left with no front girder, or with zone C spacing above sc + 1, are then
        /// dropped.
        /// </summary>
        protected virtual void RemoveGirdersByJoints(ILatticeGirderArrangementStrategyModel model)
        {
            if (!model.LatticeGirder.JointParallelToFDB && !model.LatticeGirder.JointPerpendicularToFDB)
            {

                // Only the parallel joint is handled below. A model with only a perpendicular
                // joint passes this guard and leaves without changes.
                return;
            }

            Vector2D v0 = new Vector2D();
            Vector2D v1 = new Vector2D();

            if (model.LatticeGirder.JointParallelToFDB)
            {
                switch (model.LatticeGirder.Direction)
                {
                    case ELatticeGirderDirection.Horizontal:
                        {
                            double moveVerticalTo = 0;
                            // The joint strip is aligned against the X extent for column case 3
                            // and the Y extent otherwise.
                            double dim = (model.Column.GeoCase == 3) ? this.columnDimensionX : this.columnDimensionY;

                            switch (model.LatticeGirder.JointVerticalAlignment)
                            {
                                case EJointVerticalAlignment.Top:
                                    {
                                        moveVerticalTo = (dim - model.LatticeGirder.JointWidth) / 2;

                                        break;
                                    }

                                case EJointVerticalAlignment.Bottom:
                                    {
                                        moveVerticalTo = -(dim - model.LatticeGirder.JointWidth) / 2;

                                        break;
                                    }
                            }

                            // The strip runs the column width plus 2·ls_req on each side along X.
                            // It spans the joint width less 1 on each side across, shifted by the
                            // alignment. Example: jointWidth = 40 with no shift gives Y from −19
                            // to 19.
                            v0.X = -this.columnDimensionX / 2 - 2 * model.ls_req;
                            v0.Y = -this.jointWidth / 2 + 1 + moveVerticalTo;

                            v1.X = -v0.X;
                            v1.Y = -(-this.jointWidth / 2 + 1) + moveVerticalTo;

                            break;
                        }

                    case ELatticeGirderDirection.Vertical:
                        {
                            double moveHorizontalTo = 0;
                            // For vertical girders the Y extent is used in cases 1, 5 and 10, and
                            // the X extent otherwise.
                            double dim = (model.Column.GeoCase == 1 || model.Column.GeoCase == 5 || model.Column.GeoCase == 10) ? this.columnDimensionY : this.columnDimensionX;

                            switch (model.LatticeGirder.JointHorizontalAlignment)
                            {
                                case EJointHorizontalAlignment.Left:
                                    {
                                        moveHorizontalTo = -(dim - model.LatticeGirder.JointWidth) / 2;

                                        break;
                                    }

                                case EJointHorizontalAlignment.Right:
                                    {
                                        moveHorizontalTo = (dim - model.LatticeGirder.JointWidth) / 2;

                                        break;
                                    }
                            }

                            v0.X = -this.jointWidth / 2 + 1 + moveHorizontalTo;
                            // Along Y the strip reaches the full Y extent plus 2·ls_req from the
                            // centre.
                            v0.Y = -this.columnDimensionY - 2 * model.ls_req;

                            v1.X = -(-this.jointWidth / 2 + 1) + moveHorizontalTo;
                            v1.Y = -v0.Y;

                            break;
                        }
                }

                this.Arrangements.OfType<LatticeGirderArrangement>().ToList().ForEach(n =>
                {
                    List<ILatticeGirder> girdersToRemove = new List<ILatticeGirder>();

                    // Changes to the list are deferred to girdersToRemove, so the collection is
                    // not modified while it is being enumerated.
                    foreach (var girder in n.LatticeGirders)
                    {
                        // The footprint runs from half a girderWidth to one side at the base to
                        // half a girderWidth to the other side at the far end. That gives a
                        // rectangle 60 wide along the whole girder.
                        Vector2D normal = girder.Direction.Normal;
                        normal *= this.girderWidth / 2;

                        Vector2D p0 = girder.BasePoint + normal;

                        normal *= -1;

                        Vector2D p1 = girder.BasePoint + girder.Direction * girder.Length + normal;

                        if (this.IsOverlaRectangles(v0, v1, p0, p1))
                        {
                            ELatticeGirderDirection direction = model.LatticeGirder.Direction;
                            switch (direction)
                            {
                                case ELatticeGirderDirection.Horizontal:
                                {
                                    // yTarget works out to the joint centreline, because v0.Y + 1
                                    // − jointWidth/2 is just the alignment shift.
                                    double yTarget = v0.Y - 1 + this.jointWidth / 2;

                                    if (girder.BasePoint.Y >= yTarget)
                                    {
                                        // Equals yTarget plus half of girderWidth plus jointWidth,
                                        // the girder terms cancelling. Example: jointWidth = 40
                                        // and centreline 0 give Y = 50, which puts the girder edge
                                        // at the joint edge.
                                        var correctionValue = girder.BasePoint.Y + yTarget - girder.BasePoint.Y + 0.5 * (this.girderWidth + this.jointWidth);

                                        // Nearest same-direction girder above this one. Closer
                                        // than 60 after the move means the two would crowd
                                        // together, so this girder is removed instead.
                                        var nachbarGirder = n.LatticeGirders.Where(m => (m.Direction - girder.Direction).Length < 0.001 && m.BasePoint.Y > girder.BasePoint.Y + 1)
                                            .OrderBy(m => m.BasePoint.Y)
                                            .FirstOrDefault();

                                        if(nachbarGirder == null || nachbarGirder.BasePoint.Y - correctionValue >= 60)
                                        {
                                            girder.BasePoint.Y = correctionValue;
                                        }
                                        else
                                        {
                                            girdersToRemove.Add(girder);
                                        }
                                    }
                                    else
                                    {
                                        // Mirror below the joint: yTarget − 50 in the same
                                        // example, checked against the nearest girder beneath.
                                        var correctionValue = girder.BasePoint.Y - (girder.BasePoint.Y - yTarget + 0.5 * (this.girderWidth + this.jointWidth));

                                        var nachbarGirder = n.LatticeGirders.Where(m => (m.Direction - girder.Direction).Length < 0.001 && m.BasePoint.Y < girder.BasePoint.Y - 1)
                                            .OrderByDescending(m => m.BasePoint.Y)
                                            .FirstOrDefault();

                                        if (nachbarGirder == null || correctionValue - nachbarGirder.BasePoint.Y >= 60)
                                        {
                                            girder.BasePoint.Y = correctionValue;
                                        }
                                        else
                                        {
                                            girdersToRemove.Add(girder);
                                        }
                                    }
                                    break;
                                }

                                case ELatticeGirderDirection.Vertical:
                                {
                                    // xTarget is the joint centreline in X, derived the same way
                                    // as yTarget.
                                    double xTarget = v0.X - 1 + this.jointWidth / 2;

                                    if (girder.BasePoint.X >= xTarget)
                                    {
                                        // Moves the girder to the right of the joint, clearing
                                        // half of girderWidth plus jointWidth, unless that would
                                        // leave less than 60 to the next girder on the right.
                                        var correctionValue = girder.BasePoint.X + xTarget - girder.BasePoint.X + 0.5 * (this.girderWidth + this.jointWidth);

                                        var nachbarGirder = n.LatticeGirders.Where(m => (m.Direction - girder.Direction).Length < 0.001 && m.BasePoint.X > girder.BasePoint.X + 1)
                                            .OrderBy(m => m.BasePoint.X)
                                            .FirstOrDefault();

                                        if (nachbarGirder == null || nachbarGirder.BasePoint.X - correctionValue >= 60)
                                        {
                                            girder.BasePoint.X = correctionValue;
                                        }
                                        else
                                        {
                                            girdersToRemove.Add(girder);
                                        }
                                    }
                                    else
                                    {
                                        // Mirror to the left of the joint, checked against the
                                        // nearest girder on the left.
                                        var correctionValue = girder.BasePoint.X - (girder.BasePoint.X - xTarget + 0.5 * (this.girderWidth + this.jointWidth));

                                        var nachbarGirder = n.LatticeGirders.Where(m => (m.Direction - girder.Direction).Length < 0.001 && m.BasePoint.X < girder.BasePoint.X - 1)
                                            .OrderByDescending(m => m.BasePoint.X)
                                            .FirstOrDefault();

                                        if (nachbarGirder == null || correctionValue - nachbarGirder.BasePoint.X >= 60)
                                        {
                                            girder.BasePoint.X = correctionValue;
                                        }
                                        else
                                        {
                                            girdersToRemove.Add(girder);
                                        }
                                    }
                                    break;
                                }
                            }
                        }
                    }

                    // Removal happens once the loop over the girders has finished.
                    girdersToRemove.ForEach(m => n.LatticeGirders.Remove(m));
                });

                // An arrangement with no girder in front of the column is dropped. ToList
                // snapshots the matches before Arrangements is changed.
                foreach (var arrangement in this.Arrangements.Where(n => !n.LatticeGirders.OfType<LatticeGirderBase>().Any(m => m.IsFrontOfColumn)).ToList())
                {
                    this.Arrangements.Remove(arrangement);
                }

                // Moving or removing girders can widen the zone C gaps, so arrangements whose gap
                // exceeds sc + 1 are dropped.
                foreach (var arrangement in this.Arrangements.Where(n => this.GirderDistanceInZoneC(model, n) > (model.sc + 1)).ToList())
                {
                    this.Arrangements.Remove(arrangement);
                }
            }
        }

        /// <summary>
        /// Removes every girder lying wholly within the blade strip of a blade column, then drops
        /// arrangements left with no front girder. Only the A blade with vertical girders and the B
        /// blade with horizontal girders are handled. Any other combination changes nothing.
        /// </summary>
        private void RemoveGirdersByBladeColumns(ILatticeGirderArrangementStrategyModel model)
        {
            if (!model.Column.IsBladeColumn)
            {
                return;
            }

            Vector2D v0 = new Vector2D();
            Vector2D v1 = new Vector2D();

            if (model.Column.A_IsBladeColumn && model.LatticeGirder.Direction == ELatticeGirderDirection.Vertical)
            {
                // Strip across X is ±((a − a1)/2 − 1). Example: a = 600 and a1 = 200 give X from
                // −199 to 199. It runs ±(Y extent + 10·ls_req) along Y.
                v0.X = -((model.Column.a - model.Column.a1) / 2) + 1;
                v0.Y = -this.columnDimensionY - 10 * model.ls_req;

                v1.X = -v0.X;
                v1.Y = -v0.Y;
            }
            else if (model.Column.B_IsBladeColumn && model.LatticeGirder.Direction == ELatticeGirderDirection.Horizontal)
            {
                // The horizontal version: the strip spans ±((b − b1)/2 − 1) in Y and reaches half
                // the X extent plus 10·ls_req along X.
                v0.X = -this.columnDimensionX / 2 - 10 * model.ls_req;
                v0.Y = -((model.Column.b - model.Column.b1) / 2) + 1;

                v1.X = -v0.X;
                v1.Y = -v0.Y;
            }
            else
            {
                return;
            }

            this.Arrangements.OfType<LatticeGirderArrangement>().ToList().ForEach(n =>
            {
                List<ILatticeGirder> girdersToRemove = new List<ILatticeGirder>();

                foreach (var girder in n.LatticeGirders)
                {
                    Vector2D normal = girder.Direction.Normal;
                    normal *= this.girderWidth / 2;

                    Vector2D p0 = girder.BasePoint + normal;

                    normal *= -1;

                    Vector2D p1 = girder.BasePoint + girder.Direction * girder.Length + normal;

                    // Only girders whose whole footprint is inside the strip go. A girder that
                    // merely crosses the strip edge stays, unlike the overlap test used for
                    // joints.
                    if (this.IsRectangle2InRectangle1(v0, v1, p0, p1))
                    {
                        girdersToRemove.Add(girder);
                    }
                }

                girdersToRemove.ForEach(m => n.LatticeGirders.Remove(m));
            });

            // As after joint removal, a candidate with no front girder left is dropped.
            foreach (var arrangement in this.Arrangements.Where(n => !n.LatticeGirders.OfType<LatticeGirderBase>().Any(m => m.IsFrontOfColumn)).ToList())
            {
                this.Arrangements.Remove(arrangement);
            }
        }

        /// <summary>
        /// With a perpendicular joint aligned to one side, removes back girders that point toward
        /// that side and are outside zone C. A girder goes only if it was already shortened to
        /// exactly minGirderLength.
        /// </summary>
        private void RemoveGirderInJointDisplacementDirection(ILatticeGirderArrangementStrategyModel model)
        {
            if (!model.LatticeGirder.JointPerpendicularToFDB)
            {
                return;
            }

            // A centred joint needs no removal.
            if (model.LatticeGirder.Direction == ELatticeGirderDirection.Horizontal && model.LatticeGirder.JointHorizontalAlignment == EJointHorizontalAlignment.Center
                 || model.LatticeGirder.Direction == ELatticeGirderDirection.Vertical && model.LatticeGirder.JointVerticalAlignment == EJointVerticalAlignment.Center)
            {
                return;
            }

            // Unit direction toward the aligned side: Left is −X, Right +X, Top +Y and Bottom −Y.
            Vector2D vDirection = new Vector2D();

            if (model.LatticeGirder.Direction == ELatticeGirderDirection.Horizontal)
            {
                switch (model.LatticeGirder.JointHorizontalAlignment)
                {
                    case EJointHorizontalAlignment.Left:
                        {
                            vDirection.X = -1;

                            break;
                        }

                    case EJointHorizontalAlignment.Right:
                        {
                            vDirection.X = 1;

                            break;
                        }
                }
            }
            else
            {
                switch (model.LatticeGirder.JointVerticalAlignment)
                {
                    case EJointVerticalAlignment.Top:
                        {
                            vDirection.Y = 1;

                            break;
                        }

                    case EJointVerticalAlignment.Bottom:
                        {
                            vDirection.Y = -1;

                            break;
                        }
                }
            }

            foreach (var arrangement in this.Arrangements)
            {
                // Matches direction within 0.001 and length within 0.001 of this class's
                // minGirderLength, 400 unless a subclass changes it.
                var girdersToRemove = arrangement.LatticeGirders.OfType<LatticeGirderBase>()
                    .Where(n => (n.IsFrontOfColumn == false && n.HasBeenShortened && Math.Abs((n.Direction - vDirection).Length) < 0.001) && Math.Abs(n.Length - minGirderLength) < 0.001 && n.IsInZoneC == false).ToList();

                // The matches were collected with ToList first, so removing them here does not
                // change the sequence being iterated.
                foreach (var girderToRemove in girdersToRemove)
                {
                    arrangement.LatticeGirders.Remove(girderToRemove);
                }
            }
        }

        /// <summary>
        /// Length of a girder beside the column that starts at x0 and points +X, at transverse
        /// offset y0. The formula matches RequiredGirderLength_ParallelX, but uses y0 with its sign
        /// and reads the column fields rather than the case switch. The minimum is returned when ls
        /// cannot reach the offset.
        /// </summary>
        protected virtual double BesidesGirderLength(double x0, double y0, double ls)
        {
            if (Math.Pow(ls, 2) - Math.Pow(y0 + this.girderWidth / 4 - this.columnDimensionY / 2, 2) < 0)
            {
                return this.minGirderLength;
            }

            // Example: ls = 500, y0 = 200, x0 = −150, column 300 × 300 give 495.76 + 150 + 150 =
            // 795.76. That is 4 steps, plus 1, for 1000.
            double length = Math.Max(this.minGirderLength, (MathPlus.RoundUp<int>((Math.Sqrt(Math.Pow(ls, 2) - Math.Pow(y0 + this.girderWidth / 4 - this.columnDimensionY / 2, 2)) - x0 + this.columnDimensionX / 2) / 200d) + 1) * 200);

            return length;
        }

        /// <summary>
        /// Same formula with the axes swapped: x0 is the transverse offset and the girder runs
        /// along Y from y0.
        /// </summary>
        protected virtual double BesidesGirderLength_with_JointPerpendicularToFDB(double x0, double y0, double ls)
        {
            if (Math.Pow(ls, 2) - Math.Pow(x0 + this.girderWidth / 4 - this.columnDimensionX / 2, 2) < 0)
            {
                return this.minGirderLength;
            }

            double length = Math.Max(this.minGirderLength, (MathPlus.RoundUp<int>((Math.Sqrt(Math.Pow(ls, 2) - Math.Pow(x0 + this.girderWidth / 4 - this.columnDimensionX / 2, 2)) - y0 + this.columnDimensionY / 2) / 200d) + 1) * 200);

            return length;
        }

        /// <summary>
        /// Girder running across the column in Y. It reaches maxLength beyond the far side and, on
        /// the near side, the lesser of maxLength and edgeDistance − nom_cr. The radicand is
        /// clamped at 0, so an out-of-reach offset gives maxLength = 0 rather than the early
        /// minimum.
        /// </summary>
        protected virtual double BesidesGirderLength_withOut_JointPerpendicularToFDB(double x0, double y0, double ls)
        {
            double maxLength = Math.Sqrt(Math.Max(0, Math.Pow(ls, 2) - Math.Pow(x0 + this.girderWidth / 4 - this.columnDimensionX / 2, 2)));

            // Example: ls = 500, x0 = 200 and column 300 × 300 give maxLength 495.76. With
            // edgeDistance = 300 the near reach is 260, so 260 + 300 + 495.76 = 1055.76. That
            // rounds up to 6 steps, plus 1, for 1400.
            double length = Math.Max(this.minGirderLength, (MathPlus.RoundUp<int>((Math.Min(maxLength, this.edgeDistance - this.nom_cr) + this.columnDimensionY + maxLength) / 200d) + 1) * 200);

            return length;
        }

        private void CutGirdersAtOpenings(ILatticeGirderArrangementStrategyModel model)
        {
            // Without openings the girder lists stay as they are.
            if (model.Openings == null || model.Openings.Count == 0)
            {
                return;
            }

            // One strategy object serves every arrangement and trims each girder list in place.
            CutGirdersAtOpeningsStrategy strategy = new CutGirdersAtOpeningsStrategy(model.Openings, model.LatticeGirder.MinLatticeGirderLength, model.LatticeGirder.MaxLatticeGirderLength);

            this.Arrangements.OfType<LatticeGirderArrangement>().ToList().ForEach(arrangement => strategy.CutGirdersAtOpenings(arrangement));
        }

        /// <summary>
        /// Virtual hook for Init's front count. The base ignores n. Example: d_crit = 310 gives
        /// 0.35 · 310 = 108.5, rounded down to 108.
        /// </summary>
        protected virtual double DistanceBesideOfFirstGirder(ILatticeGirderArrangementStrategyModel model, int n)
        {
            return MathPlus.RoundDown(0.35 * model.Slab.d_crit, 0);
        }

        /// <summary>
        /// Runs the back-girder correction only for a blade column with a perpendicular joint
        /// aligned to one side, and not for column cases 4–8.
        /// </summary>
        private void CorrectArrangementsWithBladeColumnsAndJointPerpendicular(ILatticeGirderArrangementStrategyModel model)
        {
            if (model.LatticeGirder.JointPerpendicularToFDB == false)
            {
                return;
            }

            if (model.Column.IsBladeColumn == false)
            {
                return;
            }

            if (model.LatticeGirder.Direction == ELatticeGirderDirection.Horizontal && model.LatticeGirder.JointHorizontalAlignment == EJointHorizontalAlignment.Center
                 || model.LatticeGirder.Direction == ELatticeGirderDirection.Vertical && model.LatticeGirder.JointVerticalAlignment == EJointVerticalAlignment.Center)
            {
                return;
            }

            int geoCase = model.Column.GeoCase;

            if (geoCase == 4 || geoCase == 8 || geoCase == 5 || geoCase == 7 || geoCase == 6)
            {
                return;
            }

            foreach (var arrangement in this.Arrangements)
            {
                this.CorrectGirdersWithBladeColumnsAndJointPerpendicular(model, arrangement);
            }
        }

        /// <summary>
        /// Back girders pointing away from the joint side get their base moved out to
        /// columnDimensionX/2 − defaultJointWidth on that side, and are lengthened to cover the
        /// move. The first and last such girders are then made long enough to span back to the far
        /// column face.
        /// </summary>
        private void CorrectGirdersWithBladeColumnsAndJointPerpendicular(ILatticeGirderArrangementStrategyModel model, ILatticeGirderArrangement arrangement)
        {
            if (model.LatticeGirder.Direction == ELatticeGirderDirection.Vertical)
            {
                if (model.LatticeGirder.JointVerticalAlignment == EJointVerticalAlignment.Bottom || model.LatticeGirder.JointVerticalAlignment == EJointVerticalAlignment.Top)
                {
                    // d is +1 for a Top joint and −1 for Bottom. It sets the sign of the target
                    // and of the direction checks.
                    double d = model.LatticeGirder.JointVerticalAlignment == EJointVerticalAlignment.Top ? 1 : -1;

                    // Girders pointing away from the joint, (0,−1) for Top, are the ones
                    // corrected.
                    Vector2D direction = new Vector2D(0, -1 * d);

                    List<ILatticeGirder> damageGirders = arrangement.LatticeGirders
                        .Where(n => n.IsFrontOfColumn == false && (n.Direction - direction).Length < 0.001)
                        .ToList();

                    // Target Y uses the X extent of the column, as written. Example: X extent 400
                    // and defaultJointWidth 40 give 160 for Top.
                    double yValue = (this.columnDimensionX / 2 - this.defaultJointWidth) * d;

                    foreach (ILatticeGirder girder in damageGirders)
                    {
                        double dx = yValue - girder.BasePoint.Y;
                        // Moves only girders whose base lies short of the target on the joint
                        // side. Example: Y = 100 gives dx = 60, so the base moves to 160 and the
                        // length grows by 60 rounded up to 200.
                        if (dx * d > 0.001)
                        {
                            girder.BasePoint.Y += dx;

                            double additionalYValue = MathPlus.RoundUp<double>(Math.Abs(dx) / 200.0) * 200;

                            (girder as LatticeGirderFDBII).Length = (girder as LatticeGirderFDBII).Length + additionalYValue;
                        }
                    }

                    // With no back girders pointing away from the joint there is nothing to
                    // lengthen, and First and Last would throw on the empty list.
                    if (damageGirders.Count == 0)
                    {
                        return;
                    }

                    // First and last follow list order, not position.
                    ILatticeGirder firstGirder = damageGirders.First();

                    // Span from the first girder's base to the far column face, rounded up to 200.
                    // Example: Y = 160 with X extent 400 gives 160 + 200 = 360, rounded to 400.
                    // The same value is used for the last girder.
                    double minimumDifference = d > 0 ? firstGirder.BasePoint.Y - (-this.columnDimensionX / 2) : -firstGirder.BasePoint.Y + (this.columnDimensionX / 2);
                    minimumDifference = MathPlus.RoundUp<double>(minimumDifference / 200.0) * 200;

                    // Only lengthens: a girder already at least this long keeps its length.
                    if ((minimumDifference - firstGirder.Length) > 0)
                    {
                        (firstGirder as LatticeGirderFDBII).Length = (firstGirder as LatticeGirderFDBII).Length + (minimumDifference - firstGirder.Length);
                    }

                    ILatticeGirder lastGirder = damageGirders.Last();

                    if ((minimumDifference - lastGirder.Length) > 0)
                    {
                        (lastGirder as LatticeGirderFDBII).Length = (lastGirder as LatticeGirderFDBII).Length + (minimumDifference - lastGirder.Length);
                    }
                }
            }

            // The horizontal case mirrors the vertical one in X. Right gives d = +1, and the
            // corrected girders are those pointing −X for a Right joint.
            if (model.LatticeGirder.Direction == ELatticeGirderDirection.Horizontal)
            {
                if (model.LatticeGirder.JointHorizontalAlignment == EJointHorizontalAlignment.Left || model.LatticeGirder.JointHorizontalAlignment == EJointHorizontalAlignment.Right)
                {
                    double d = model.LatticeGirder.JointHorizontalAlignment == EJointHorizontalAlignment.Right ? 1 : -1;

                    Vector2D direction = new Vector2D(-1 * d, 0);

                    List<ILatticeGirder> damageGirders = arrangement.LatticeGirders
                        .Where(n => n.IsFrontOfColumn == false && (n.Direction - direction).Length < 0.001)
                        .ToList();

                    // Target X. Example: X extent 400 and defaultJointWidth 40 give 160 for Right
                    // and −160 for Left.
                    double xValue = (this.columnDimensionX / 2 - this.defaultJointWidth) * d;

                    foreach (ILatticeGirder girder in damageGirders)
                    {
                        double dx = xValue - girder.BasePoint.X;
                        // Moves only girders whose base falls short of the target on the joint
                        // side, lengthening each by the move rounded up to 200.
                        if (dx * d > 0.001)
                        {
                            girder.BasePoint.X += dx;

                            double additionalXValue = MathPlus.RoundUp<double>(Math.Abs(dx) / 200.0) * 200;

                            (girder as LatticeGirderFDBII).Length = (girder as LatticeGirderFDBII).Length + additionalXValue;
                        }
                    }

                    // With no matching girders, First and Last would throw on the empty list.
                    if (damageGirders.Count == 0)
                    {
                        return;
                    }

                    ILatticeGirder firstGirder = damageGirders.First();

                    // Span from the first girder to the far face along X, rounded up to 200 and
                    // used for both the first and the last girder.
                    double minimumDifference = d > 0 ? firstGirder.BasePoint.X - (-this.columnDimensionX / 2) : -firstGirder.BasePoint.X + (this.columnDimensionX / 2);
                    minimumDifference = MathPlus.RoundUp<double>(minimumDifference / 200.0) * 200;

                    if ((minimumDifference - firstGirder.Length) > 0)
                    {
                        (firstGirder as LatticeGirderFDBII).Length = (firstGirder as LatticeGirderFDBII).Length + (minimumDifference - firstGirder.Length);
                    }

                    // The last girder is lengthened to the same span, if it is shorter.
                    ILatticeGirder lastGirder = damageGirders.Last();

                    if ((minimumDifference - lastGirder.Length) > 0)
                    {
                        (lastGirder as LatticeGirderFDBII).Length = (lastGirder as LatticeGirderFDBII).Length + (minimumDifference - lastGirder.Length);
                    }
                }
            }
        }
    }
}
