/*
 * Builds candidate lattice girder layouts around a column at a slab edge, adding one
 * LatticeGirderArrangement to base.Arrangements for each combination of beside-girder count and
 * front-girder count. InitializeCase copies the column dimensions first, and SetJointOffset then
 * reads columnDimensionX1 and columnDimensionY1 to derive the shared fields offsetX0 and offsetY0
 * from the joint alignment. BuildArrangements computes the girder height h and dispatches on the
 * girder direction: Horizontal goes to BuildArrangementsParallelA, Vertical to one of two
 * ParallelB builders chosen by JointPerpendicularToFDB. Each builder places front, beside and
 * extra girders, sorts them by coordinate, optionally shortens every other girder or pair, and
 * turns all girders 180 degrees for Right and Bottom edges. For those edges the offsets are
 * negated for the duration of the build.
 */
using System;
using System.Linq;
using SellaVia.Math;
using Pririra.Contracts;
using Pririra.Calculation.Contracts;
using SellaVia.Common;
using SellaVia.Clipping;
using ProFi.Contracts;

namespace Pririra.Calculation.ETA
{
    /// <summary>
    /// Overrides InitializeCase, SetJointOffset and BuildArrangements. The builders return nothing;
    /// every layout they produce is appended to base.Arrangements, and that is where results are
    /// read from.
    /// </summary>
    internal class LatticeGirderArrangementStrategyCase2 : LatticeGirderArrangementStrategyCaseBase
    {
        /// <summary>
        /// Band around the joint axis used by the grading of the edge girders, as in the corner
        /// case: a girder counts from -0.999 on, and one beyond 10 lies past the joint.
        /// </summary>
        protected const double JointNobHeight = 1.0;
        /// <summary>
        /// In the Horizontal builder both constants are compared with BasePoint.Y of the edge
        /// girder. In both Vertical builders they are compared with BasePoint.X shifted by
        /// offsetX0.
        /// </summary>
        protected const double JointNobLength = 10.0;

        /// <summary>
        /// Konstruktor
        /// </summary>
        public LatticeGirderArrangementStrategyCase2()
        {

        }

        /// <summary>
        /// Copies the column dimension fields into the strategy. SetJointOffset reads
        /// columnDimensionX1 and columnDimensionY1, so this method has to run before it for the
        /// offsets to match the current column.
        /// </summary>
        protected override void InitializeCase(ILatticeGirderArrangementStrategyModel model)
        {
            // edgeDistance bounds YMax and xMax in the Horizontal builder, besideGirdersY in the
            // Vertical builder without a perpendicular joint, and maxLengthZoneD in the one with
            // it.
            this.edgeDistance = model.Column.e;

            this.columnDimensionY = model.Column.b;
            this.columnDimensionY1 = model.Column.b1;

            this.columnDimensionX = model.Column.a;
            this.columnDimensionX1 = model.Column.a1;

            // columnFrontWidth is b by default and switches to a only when the girders run
            // Vertical.
            this.columnFrontWidth = this.columnDimensionY;
            if (model.LatticeGirder.Direction == ELatticeGirderDirection.Vertical)
                this.columnFrontWidth = this.columnDimensionX;
        }
        /// <summary>
        /// Verschiebt den Anschlussmittelpunkt um <see cref="offsetX0"/> und <see cref="offsetY0"/>, 
        /// wenn eine Positionierung mit Versatz festgelegt ist und der Anschluss nicht mittig im Stütz liegt.
        /// </summary>
        protected override void SetJointOffset(ILatticeGirderArrangementStrategyModel model)
        {
            // Both offsets start at zero. A centred alignment, any alignment value not matched
            // below, or a joint that is neither perpendicular nor parallel therefore leaves the
            // joint centre on the column axis.
            this.offsetX0 = 0.0;
            this.offsetY0 = 0.0;
            // With a perpendicular joint, Horizontal girders shift the joint along x and Vertical
            // girders shift it along y. The parallel block further down swaps these axes.
            if (model.LatticeGirder.JointPerpendicularToFDB)
            {
                if (model.LatticeGirder.Direction == ELatticeGirderDirection.Horizontal)
                {
                    if (model.LatticeGirder.JointHorizontalAlignment == EJointHorizontalAlignment.Left)
                    {
                        // The shift is half of the free width between columnDimensionX1 and the
                        // joint width, which puts one joint edge flush with that side. Example:
                        // columnDimensionX1 = 400 and JointWidth = 200 give offsetX0 = -100 for
                        // Left and +100 for Right.
                        this.offsetX0 = -(columnDimensionX1 - model.LatticeGirder.JointWidth) / 2;
                    }
                    else if (model.LatticeGirder.JointHorizontalAlignment == EJointHorizontalAlignment.Right)
                    {
                        this.offsetX0 = (columnDimensionX1 - model.LatticeGirder.JointWidth) / 2;
                    }
                }
                if (model.LatticeGirder.Direction == ELatticeGirderDirection.Vertical)
                {
                    if (model.LatticeGirder.JointVerticalAlignment == EJointVerticalAlignment.Top)
                    {
                        // Top gives positive y. Example: columnDimensionY1 = 300 and JointWidth =
                        // 200 give offsetY0 = 50 for Top and -50 for Bottom. A joint wider than
                        // columnDimensionY1 flips the sign.
                        this.offsetY0 = (columnDimensionY1 - model.LatticeGirder.JointWidth) / 2;
                    }
                    else if (model.LatticeGirder.JointVerticalAlignment == EJointVerticalAlignment.Bottom)
                    {
                        this.offsetY0 = -(columnDimensionY1 - model.LatticeGirder.JointWidth) / 2;
                    }
                }
            }
            // This block is checked independently of the one above. With both flags set and a
            // Horizontal direction, offsetX0 and offsetY0 can both end up nonzero.
            if (model.LatticeGirder.JointParallelToFDB)
            {
                if (model.LatticeGirder.Direction == ELatticeGirderDirection.Vertical)
                {
                    if (model.LatticeGirder.JointHorizontalAlignment == EJointHorizontalAlignment.Left)
                    {
                        this.offsetX0 = -(columnDimensionX1 - model.LatticeGirder.JointWidth) / 2;
                    }
                    else if (model.LatticeGirder.JointHorizontalAlignment == EJointHorizontalAlignment.Right)
                    {
                        this.offsetX0 = (columnDimensionX1 - model.LatticeGirder.JointWidth) / 2;
                    }
                }
                if (model.LatticeGirder.Direction == ELatticeGirderDirection.Horizontal)
                {
                    if (model.LatticeGirder.JointVerticalAlignment == EJointVerticalAlignment.Top)
                    {
                        this.offsetY0 = (columnDimensionY1 - model.LatticeGirder.JointWidth) / 2;
                    }
                    else if (model.LatticeGirder.JointVerticalAlignment == EJointVerticalAlignment.Bottom)
                    {
                        this.offsetY0 = -(columnDimensionY1 - model.LatticeGirder.JointWidth) / 2;
                    }
                }
            }
        }

        /// <summary>
        /// Takes ls less girderDiagonalDistance in steps of 200 via MathPlus.RoundUp, adds one
        /// extra 200 step, and never returns less than minGirderLength. Example: ls -
        /// girderDiagonalDistance = 1000 gives (5 + 1) * 200 = 1200.
        /// </summary>
        protected double GirderLengthFrontOfColumn(double ls)
        {
            return Math.Max(minGirderLength, (MathPlus.RoundUp<int>((ls - girderDiagonalDistance) / 200.0) + 1) * 200.0);
        }

        /// <summary>
        /// Same rounding as GirderLengthFrontOfColumn, but girderDiagonalDistance is not
        /// subtracted. Example: ls = 600 gives (3 + 1) * 200 = 800, unless minGirderLength is
        /// larger.
        /// </summary>
        protected double GirderLengthBesideOfColumn(double ls)
        {
            return Math.Max(minGirderLength, (MathPlus.RoundUp<int>(ls / 200.0) + 1) * 200.0);
        }

        /// <summary>
        /// Zone D variant with no extra step: ls = 600 gives 3 * 200 = 600. It supplies the minimum
        /// lengths ls1 and ls2 of the extra girders when the joint is offset by more than 1.
        /// </summary>
        protected double GirderLengthBesideOfColumnZoneD(double ls)
        {
            return Math.Max(minGirderLength, MathPlus.RoundUp<int>(ls / 200.0) * 200.0);
        }
        protected override void BuildArrangements(ILatticeGirderArrangementStrategyModel model)
        {
            // For bottom and right edges, every girder is rotated 180° about the origin after it is
            // built. Negating the offsets first makes the joint offset land on its configured side
            // after that rotation.
            if (model.Column.PositionOfEdge == EPositionOfEdge.Right || model.Column.PositionOfEdge == EPositionOfEdge.Bottom)
            {
                offsetX0 = -offsetX0;
                offsetY0 = -offsetY0;
            }
            // h is the slab h less both covers co and cu, less the part of
            // DiameterTransverseReinforcement above 9, and is then passed through MathPlus.Round
            // with -1 and AwayFromZero. Example: a diameter of 12 subtracts 3 more, while a
            // diameter of 9 or less subtracts nothing. Every girder in every arrangement receives
            // this same h.
            double h = SellaVia.Math.MathPlus.Round(model.Slab.h - model.Slab.co - model.Slab.cu - Math.Max(0.0, model.DiameterTransverseReinforcement - 9.0), -1, System.MidpointRounding.AwayFromZero);
            // Only Horizontal and Vertical are handled. Any other direction value adds no
            // arrangement.
            switch (model.LatticeGirder.Direction)
            {
                case ELatticeGirderDirection.Horizontal:
                    this.BuildArrangementsParallelA(model, h);
                    break;
                case ELatticeGirderDirection.Vertical:
                    this.BuildArrangementsParallelB(model, h);
                    break;
            }
            // Negating a second time restores the values SetJointOffset produced, so offsetX0 and
            // offsetY0 read the same after the build as before it.
            if (model.Column.PositionOfEdge == EPositionOfEdge.Right || model.Column.PositionOfEdge == EPositionOfEdge.Bottom)
            {
                offsetX0 = -offsetX0;
                offsetY0 = -offsetY0;
            }
        }


        /// <summary>
        /// Virtual hook, by default co plus 20. Only the Vertical builder without a perpendicular
        /// joint takes its cover from here.
        /// </summary>
        protected virtual double GetConcreteCoverTop_co(ILatticeGirderArrangementStrategyModel model)
        {
            return model.Slab.co + 20.0;
        }

        /// <summary>
        /// Virtual hook that returns cu unchanged. The Horizontal builder and the Vertical builder
        /// with a perpendicular joint use it.
        /// </summary>
        protected virtual double GetConcreteCoverBottom_cu(ILatticeGirderArrangementStrategyModel model)
        {
            return model.Slab.cu;
        }

        /// <summary>
        /// Lays out girders running along plus and minus x: front girders in mirrored pairs off
        /// both column faces, beside girders in pairs above and below, then extra pairs at a pitch
        /// of 0.75 d_crit, out to xMax above and to ls_req below.
        /// </summary>
        protected virtual void BuildArrangementsParallelA(ILatticeGirderArrangementStrategyModel model,double h)
        {
            // direktion is a shared field. Each builder sets it first because every girder copies
            // it through new Vector2D(direktion) or a negated copy.
            direktion = new Vector2D(1.0, 0.0);

            double cu = GetConcreteCoverBottom_cu(model);

            // YMax limits how far past columnDimensionY/2 the front girders and upper beside
            // girders may sit. Example: d_crit = 200 allows at most 225, or less if edgeDistance -
            // cu - girderWidth/2 is smaller.
            Double YMax = Math.Min(model.Slab.d_crit * 1.125, edgeDistance - cu - girderWidth/2);
            // xMax limits the upper extra girders. It is ls_req, capped by the edge distance less
            // cover and a quarter of the girder width.
            Double xMax = Math.Min(model.ls_req,edgeDistance - cu - girderWidth/4);

            // (25) Anzahl durchlaufender Anschlussriegel
            for (int numberOfBesidesGirders2 = minGirdBesidesCount; numberOfBesidesGirders2 <= maxGirdBesidesCount; numberOfBesidesGirders2++)
            {
                // (29) Anzahl Anschlussriegel vor dem Stützenkopf
                for (int numberOfFrontGirders = minGirdFrontCount; numberOfFrontGirders <= maxGirdFrontCount; numberOfFrontGirders++)
                {
                    // The arrangement is added to base.Arrangements before it is filled; the
                    // girders added below go into this same object.
                    var latticeGirderArrangement = new LatticeGirderArrangement();
                    base.Arrangements.Add(latticeGirderArrangement);

                    // dx is the gap from the column face to the front girders' base points, capped
                    // at 0.35 d_crit. Example: d_crit = 200 caps it at 70.
                    double dx = Math.Min(model.LatticeGirder.DistanceToFaceOfColumn, 0.35 * model.Slab.d_crit);
                    // The band from -(columnDimensionY/2 + DistanceBesideColumn) to its positive
                    // counterpart is split into numberOfFrontGirders + 1 equal gaps. Example:
                    // columnDimensionY = 400, DistanceBesideColumn = 100 and two front girders
                    // give a gap of 200, a start of -300, and girders at -100 and 100.
                    double yGirdersDist = (2.0 * model.LatticeGirder.DistanceBesideColumn + columnDimensionY) / (numberOfFrontGirders + 1.0);
                    double firstDistanceFront = -(columnDimensionY / 2.0 + model.LatticeGirder.DistanceBesideColumn);
                    double ls = this.GirderLengthFrontOfColumn(model.ls_req);
                    // minLength is the minimum front-girder length, derived from 1.125 * d_crit. The
                    // actual length ls is never below it.
                    double minLength = this.GirderLengthFrontOfColumn(model.Slab.d_crit * 1.125);
                    ls = Math.Max(ls, minLength);

                    for (int numFrontGirders = 0; numFrontGirders < numberOfFrontGirders; numFrontGirders++)
                    {
                        double itemDistance = firstDistanceFront + (numFrontGirders + 1) * yGirdersDist;
                        // A single front girder that would lie past YMax is pulled back to exactly
                        // YMax beyond columnDimensionY/2, rounded to four decimals, so the test
                        // that follows accepts it.
                        if (itemDistance - columnDimensionY / 2.0 > YMax && numFrontGirders == 0 && numberOfFrontGirders == 1)  itemDistance = System.Math.Round(YMax + columnDimensionY / 2.0,4);
                        // The 0.0001 tolerance keeps a position that lands on YMax through
                        // rounding. Each accepted position gives a mirrored pair. One girder sits
                        // at x = columnDimensionX/2 + dx and runs +x; the other sits at the
                        // negated x and runs -x. Both take their compression flag from
                        // DirectionOfLoad.
                        if (itemDistance - columnDimensionY / 2.0 <= YMax + 0.0001)
                        {
                            LatticeGirderFDBII girder1 = new LatticeGirderFDBII(new Vector2D(columnDimensionX / 2.0 + dx, itemDistance), new Vector2D(this.direktion), ls, h, model.LatticeGirder.UpperLoopOfDiagonals, model.LatticeGirder.DirectionOfLoad == EDirectionOfLoad.Compression);
                            girder1.IsInZoneC = true;
                            girder1.MinLength = minLength;
                            girder1.IsFrontOfColumn = true;
                            latticeGirderArrangement.LatticeGirders.Add(girder1);

                            LatticeGirderFDBII girder2 = new LatticeGirderFDBII(new Vector2D(-columnDimensionX / 2.0 - dx, itemDistance), new Vector2D(this.direktion * (-1.0)), ls, h, model.LatticeGirder.UpperLoopOfDiagonals, model.LatticeGirder.DirectionOfLoad == EDirectionOfLoad.Compression);
                            girder2.IsInZoneC = true;
                            girder2.MinLength = minLength;
                            girder2.IsFrontOfColumn = true;
                            latticeGirderArrangement.LatticeGirders.Add(girder2);
                        }
                        else if (numFrontGirders == numberOfFrontGirders - 1 && itemDistance - columnDimensionY / 2.0 > edgeDistance - cu - girderWidth / 2.0 + 0.0001)
                        {
                            double YMax2 = edgeDistance - cu - girderWidth / 2.0 + columnDimensionY / 2.0;
                            double previousItemDistance = firstDistanceFront + numFrontGirders * yGirdersDist;
                            // The moved pair sits on the edge limit and is added only if it is at
                            // least 60 from the previous slot; otherwise the arrangement has one
                            // pair fewer.
                            if (YMax2 - previousItemDistance >= 60.0)
                            {
                                LatticeGirderFDBII girder1 = new LatticeGirderFDBII(new Vector2D(columnDimensionX / 2.0 + dx, YMax2), new Vector2D(direktion), ls, h, model.LatticeGirder.UpperLoopOfDiagonals, model.LatticeGirder.DirectionOfLoad == EDirectionOfLoad.Compression);
                                girder1.IsInZoneC = true;
                                girder1.MinLength = minLength;
                                girder1.IsFrontOfColumn = true;
                                latticeGirderArrangement.LatticeGirders.Add(girder1);

                                LatticeGirderFDBII girder2 = new LatticeGirderFDBII(new Vector2D(-columnDimensionX / 2.0 - dx, YMax2), new Vector2D(direktion * (-1.0)), ls, h, model.LatticeGirder.UpperLoopOfDiagonals, model.LatticeGirder.DirectionOfLoad == EDirectionOfLoad.Compression);
                                girder2.IsInZoneC = true;
                                girder2.MinLength = minLength;
                                girder2.IsFrontOfColumn = true;
                                latticeGirderArrangement.LatticeGirders.Add(girder2);
                            }
                        }
                    }
                    // The beside-girder floors start from d_crit plus half of columnDimensionX
                    // less defaultJointWidth. ls3, for the +x girders, subtracts offsetX0; ls4,
                    // for the -x girders, adds it. A positive offset therefore lowers ls3 and
                    // raises ls4.
                    ls = GirderLengthBesideOfColumn(model.Slab.d_crit + (columnDimensionX - defaultJointWidth) / 2.0);
                    double ls3 = GirderLengthBesideOfColumn(model.Slab.d_crit + (columnDimensionX - defaultJointWidth) / 2.0 - offsetX0);
                    double ls4 = GirderLengthBesideOfColumn(model.Slab.d_crit + (columnDimensionX - defaultJointWidth) / 2.0 + offsetX0);

                    double lgPosition = 0.0;
                    // firstDistanceFront is reused here as the y coordinate of the upper beside
                    // girders. It starts at columnDimensionY/2 plus DistanceBesideOfFirstGirder
                    // for this count.
                    firstDistanceFront = columnDimensionY / 2.0 + DistanceBesideOfFirstGirder(model, numberOfBesidesGirders2);
                    // jointW is the x position of the beside girders, at the joint edge corrected
                    // for the difference between a and a1.
                    double jointW = defaultJointWidth / 2.0 + (columnDimensionX - columnDimensionX1) / 2.0;

                    for (int numBesideGirders = 0; numBesideGirders < numberOfBesidesGirders2; numBesideGirders++)
                    {
                        // lgPosition keeps the last edge-side position, including the one that caused
                        // the break. The additional-girder loop below continues from it.
                        lgPosition = firstDistanceFront;
                        // Only the upper side is limited by YMax. The lower loop further down
                        // places the full numberOfBesidesGirders2 pairs without this test.
                        if (lgPosition - columnDimensionY / 2.0 > YMax)
                        {
                            break;
                        }
                        LatticeGirderFDBII latticeGirderFDB;
                        // The base x is jointW + offsetX0 for the +x girder and -jointW + offsetX0
                        // for the -x girder, so both move with the joint. Example:
                        // defaultJointWidth = 200, columnDimensionX = 400 and columnDimensionX1 =
                        // 300 give jointW = 150; with offsetX0 = 50 the girders sit at 200 and
                        // -100. BesidesGirderLength is raised to ls3 or ls4 when shorter.
                        ls = Math.Max(ls3, BesidesGirderLength(jointW + offsetX0, firstDistanceFront, model.ls_req));
                        latticeGirderFDB = new LatticeGirderFDBII(new Vector2D(jointW + offsetX0, firstDistanceFront), new Vector2D(direktion), ls, h, model.LatticeGirder.UpperLoopOfDiagonals, false);
                        latticeGirderFDB.IsInZoneC = true;
                        latticeGirderFDB.MinLength = ls3;
                        latticeGirderArrangement.LatticeGirders.Add(latticeGirderFDB);

                        ls = Math.Max(ls4, BesidesGirderLength(jointW - offsetX0, firstDistanceFront, model.ls_req));
                        latticeGirderFDB = new LatticeGirderFDBII(new Vector2D(-jointW + offsetX0, firstDistanceFront), new Vector2D(direktion * -1.0), ls, h, model.LatticeGirder.UpperLoopOfDiagonals, false);
                        latticeGirderFDB.IsInZoneC = true;
                        latticeGirderFDB.MinLength = ls4;
                        latticeGirderArrangement.LatticeGirders.Add(latticeGirderFDB);
                        // The first step is 0.5 d_crit when there are at most two beside girders,
                        // otherwise axisDistance; every later step is axisDistance. Example:
                        // d_crit = 200 and two girders starting at 300 give 300 and 400.
                        if (numBesideGirders == 0)
                        {
                            firstDistanceFront += ((numberOfBesidesGirders2 <= 2) ? (0.5 * model.Slab.d_crit) : axisDistance);
                        }
                        else
                        {
                            firstDistanceFront += axisDistance;
                        }
                    }
                    double YMax3 = 0.0;
                    firstDistanceFront = columnDimensionY / 2.0 + DistanceBesideOfFirstGirder(model, numberOfBesidesGirders2);

                    for (int numBesideGirders = 0; numBesideGirders < numberOfBesidesGirders2; numBesideGirders++)
                    {
                        // YMax3 keeps the distance of the last lower beside pair. The lower
                        // extra-girder loop continues outward from it, at negative y.
                        YMax3 = firstDistanceFront;
                        ls = Math.Max(ls3, BesidesGirderLength(jointW + offsetX0, firstDistanceFront, model.ls_req));
                        LatticeGirderFDBII latticeGirderFDB;
                        latticeGirderFDB = new LatticeGirderFDBII(new Vector2D(jointW + offsetX0, -firstDistanceFront), new Vector2D(direktion), ls, h, model.LatticeGirder.UpperLoopOfDiagonals, false);
                        latticeGirderFDB.IsInZoneC = true;
                        latticeGirderFDB.MinLength = ls3;
                        latticeGirderArrangement.LatticeGirders.Add(latticeGirderFDB);

                        ls = Math.Max(ls4, BesidesGirderLength(jointW - offsetX0, firstDistanceFront, model.ls_req));
                        latticeGirderFDB = new LatticeGirderFDBII(new Vector2D(-jointW + offsetX0, -firstDistanceFront), new Vector2D(direktion * -1.0), ls, h, model.LatticeGirder.UpperLoopOfDiagonals, false);
                        latticeGirderFDB.IsInZoneC = true;
                        latticeGirderFDB.MinLength = ls4;
                        latticeGirderArrangement.LatticeGirders.Add(latticeGirderFDB);
                        if (numBesideGirders == 0)
                        {
                            firstDistanceFront += ((numberOfBesidesGirders2 <= 2) ? (0.5 * model.Slab.d_crit) : axisDistance);
                        }
                        else
                        {
                            firstDistanceFront += axisDistance;
                        }
                    }
                    // From here on yGirdersDist is the pitch of the extra girders, 0.75 d_crit;
                    // d_crit = 200 gives 150.
                    yGirdersDist = 0.75 * model.Slab.d_crit;

                    double ls1;
                    double ls2;

                    // For an offset above 1 in magnitude, the extra girders' minimum lengths use
                    // the zone D rounding of the shifted free width: ls1 for +x, ls2 for -x. A
                    // joint within 1 of centre uses minGirderLength for both.
                    if (Math.Abs(offsetX0) > 1)
                    {
                        ls1 = GirderLengthBesideOfColumnZoneD((columnDimensionX - defaultJointWidth) / 2.0 - offsetX0);
                        ls2 = GirderLengthBesideOfColumnZoneD((columnDimensionX - defaultJointWidth) / 2.0 + offsetX0);
                    }
                    else
                    {
                        ls1 = minGirderLength;
                        ls2 = minGirderLength;
                    }

                    // Upper extra pairs are added while one more axisDistance step stays within
                    // xMax. A pitch step whose quarter girder width would pass xMax is replaced by
                    // the last admissible position, columnDimensionY/2 + xMax - girderWidth/4.
                    // These girders are not flagged IsInZoneC.
                    while (lgPosition + axisDistance - columnDimensionY / 2.0 <= xMax)
                    {
                        if (lgPosition + yGirdersDist + girderWidth / 4.0 - columnDimensionY / 2.0 > xMax)
                        {
                            lgPosition = columnDimensionY / 2.0 + xMax - girderWidth / 4.0;
                        }
                        else
                        {
                            lgPosition += yGirdersDist;
                        }
                        // Extra girders take BesidesGirderLength with no ls3 or ls4 floor. ls1 and
                        // ls2 only go into MinLength.
                        ls = BesidesGirderLength(jointW + offsetX0, lgPosition, model.ls_req);
                        LatticeGirderFDBII latticeGirderFDB;
                        latticeGirderFDB = new LatticeGirderFDBII(new Vector2D(jointW + offsetX0, lgPosition), new Vector2D(direktion), ls, h, model.LatticeGirder.UpperLoopOfDiagonals, false);
                        latticeGirderFDB.MinLength = ls1;
                        latticeGirderArrangement.LatticeGirders.Add(latticeGirderFDB);

                        ls = BesidesGirderLength(jointW - offsetX0, lgPosition, model.ls_req);
                        latticeGirderFDB = new LatticeGirderFDBII(new Vector2D(-jointW + offsetX0, lgPosition), new Vector2D(direktion * -1.0), ls, h, model.LatticeGirder.UpperLoopOfDiagonals, false);
                        latticeGirderFDB.MinLength = ls2;
                        latticeGirderArrangement.LatticeGirders.Add(latticeGirderFDB);
                    }

                    bool shortenCentrale = false;
                    bool isOutermostGirder = false;
                    // The loop runs at least until isOutermostGirder is set, so at least one lower
                    // extra pair is added even when YMax3 already lies past ls_req. The outermost
                    // pair targets columnDimensionY/2 + ls_req - girderWidth/4, but lands no
                    // closer than axisDistance to the previous pair.
                    while (YMax3 + axisDistance - columnDimensionY / 2.0 <= model.ls_req || !isOutermostGirder)
                    {
                        if (YMax3 + yGirdersDist + girderWidth / 4.0 - columnDimensionY / 2.0 > model.ls_req)
                        {
                            double oldYMax3 = YMax3;
                            YMax3 = columnDimensionY / 2.0 + model.ls_req - girderWidth / 4.0;
                            // Example: pitch 150, axisDistance 100, columnDimensionY/2 = 200,
                            // ls_req = 400, girderWidth = 80, previous pair at 500. The target is
                            // 580. The gap of 80 is below the pitch, so shortenCentrale is set; it
                            // is also below axisDistance, so the pair moves to 600.
                            shortenCentrale = YMax3 - oldYMax3 < yGirdersDist;
                            if (YMax3 - oldYMax3 < axisDistance)
                            {
                                YMax3 = oldYMax3 + axisDistance;
                            }
                            isOutermostGirder = true;
                        }
                        else
                        {
                            YMax3 += yGirdersDist;
                        }

                        ls = BesidesGirderLength(jointW + offsetX0, YMax3, model.ls_req);
                        // After a short last gap, the +x girder drops to minGirderLength unless
                        // offsetX0 is -1 or less. The -x girder drops unless offsetX0 is 1 or
                        // more, so near a centred joint both drop.
                        if (shortenCentrale && offsetX0 > -1)
                            ls = minGirderLength;

                        // Lower extra girders sit at -YMax3, continuing the lower beside girders
                        // outward. IsOutermostGirder is true only for the final pair.
                        LatticeGirderFDBII latticeGirderFDB = new LatticeGirderFDBII(new Vector2D(jointW + offsetX0, -YMax3), new Vector2D(direktion), ls, h, model.LatticeGirder.UpperLoopOfDiagonals, false);
                        latticeGirderFDB.MinLength = ls1;
                        latticeGirderFDB.IsOutermostGirder = isOutermostGirder;
                        latticeGirderArrangement.LatticeGirders.Add(latticeGirderFDB);

                        ls = BesidesGirderLength(jointW - offsetX0, YMax3, model.ls_req);
                        if (shortenCentrale && offsetX0 < 1)
                            ls = minGirderLength;

                        latticeGirderFDB = new LatticeGirderFDBII(new Vector2D(-jointW + offsetX0, -YMax3), new Vector2D(direktion * -1.0), ls, h, model.LatticeGirder.UpperLoopOfDiagonals, false);
                        latticeGirderFDB.MinLength = ls2;
                        latticeGirderFDB.IsOutermostGirder = isOutermostGirder;
                        latticeGirderArrangement.LatticeGirders.Add(latticeGirderFDB);
                    }

                    // Sorting by y makes list order follow y. LINQ OrderBy is stable, so girders
                    // added as a pair stay next to each other, and the grading below steps through
                    // the list two entries per pair.
                    latticeGirderArrangement.LatticeGirders = latticeGirderArrangement.LatticeGirders.OrderBy((ILatticeGirder n) => n.BasePoint.Y).ToList();

                    // Abstufung der Riegel am Rand der Fertigteile:
                    if (IsGradingOfGirdersAllowed && latticeGirderArrangement.LatticeGirders.Count > 0)
                    {
                        // The edge girder is the first in y order with x of zero or more and y at
                        // or above -0.999 times JointNobHeight. When none qualifies, the girder
                        // with the largest y is taken.
                        ILatticeGirder edgeGirder = latticeGirderArrangement.LatticeGirders
                            .Where(n => n.BasePoint.X >= 0.0 && n.BasePoint.Y >= -JointNobHeight * 0.999)
                            .FirstOrDefault();

                        if (edgeGirder == null)
                            edgeGirder = latticeGirderArrangement.LatticeGirders
                                .OrderByDescending(n => n.BasePoint.Y).FirstOrDefault();
                        int indexOfEdgeGirder = latticeGirderArrangement.LatticeGirders.IndexOf(edgeGirder);
                        int limitLattGirds = indexOfEdgeGirder;

                        // Trace with edge index k: by default the pairs at k+2, k+6, ... and at
                        // k-2, k-6, ... are shortened, and pair k keeps its length. When the edge
                        // girder lies past JointNobLength, the downward run starts at k-4, so
                        // pairs k-2 and k both keep theirs.
                        if (edgeGirder.BasePoint.Y > JointNobLength)
                            limitLattGirds = indexOfEdgeGirder - 2;


                        // With a parallel joint and the edge girder within JointNobLength,
                        // shortening starts at k+4 upward and k-4 downward, so pairs k-2, k and
                        // k+2 keep their length.
                        if (model.LatticeGirder.JointParallelToFDB && edgeGirder.BasePoint.Y <= JointNobLength)
                        {
                            indexOfEdgeGirder = indexOfEdgeGirder + 2;
                            limitLattGirds = indexOfEdgeGirder - 4;
                        }

                        // Each hit shortens both girders of a pair, and the step of four entries
                        // leaves one full pair between shortened pairs.
                        for (int i = indexOfEdgeGirder+2; i < latticeGirderArrangement.LatticeGirders.Count; i += 4)
                        {
                            (latticeGirderArrangement.LatticeGirders[i] as LatticeGirderFDBII).Shorten();
                            (latticeGirderArrangement.LatticeGirders[i + 1] as LatticeGirderFDBII).Shorten();
                        }
                        for (int i = limitLattGirds - 2; i >= 0; i -= 4)
                        {
                            (latticeGirderArrangement.LatticeGirders[i] as LatticeGirderFDBII).Shorten();
                            (latticeGirderArrangement.LatticeGirders[i + 1] as LatticeGirderFDBII).Shorten();
                        }
                    }

                }
            }
            // Mirrors all arrangements about the origin for bottom and right edges, so the layout
            // built for the base orientation faces the actual edge.
            if (model.Column.PositionOfEdge == EPositionOfEdge.Right || model.Column.PositionOfEdge == EPositionOfEdge.Bottom)
            {
                SellaVia.Math.Vector2D v = new SellaVia.Math.Vector2D();
                foreach (ILatticeGirderArrangement arrangement in base.Arrangements)
                {
                    foreach (LatticeGirderBase lattegirder in arrangement.LatticeGirders)
                    {
                        lattegirder.RotateAt(180, v);
                    }
                }
            }
        }

        /// <summary>
        /// A perpendicular joint goes to the builder that also adds mirrored zone D copies. Any
        /// other joint goes to the builder that starts every beside girder at the single y
        /// besideGirdersY.
        /// </summary>
        protected virtual void BuildArrangementsParallelB(ILatticeGirderArrangementStrategyModel model, double h)
        {
            if (model.LatticeGirder.JointPerpendicularToFDB)
            {
                this.BuildArrangementsParallelB_with_JointPerpendicularToFDB(model, h);
            }
            else
            {
                this.BuildArrangementsParallelB_withOut_JointPerpendicularToFDB(model, h);
            }
        }

        #region creates Arrangements without double shear load cleats
        /// <summary>
        /// Girders running in -y. The beside girders all start at besideGirdersY, measured from the edge less
        /// the top cover returned by GetConcreteCoverTop_co.
        /// </summary>
        private void BuildArrangementsParallelB_withOut_JointPerpendicularToFDB(ILatticeGirderArrangementStrategyModel model, double h)
        {
            // Every girder in this builder runs toward -y; there are no mirrored pairs in
            // direction as in the Horizontal builder.
            direktion = new Vector2D(0.0, -1.0);

            // The local named cu holds the top cover from GetConcreteCoverTop_co. It feeds
            // besideGirdersY and the beside-girder floor.
            double cu = GetConcreteCoverTop_co(model);

            // (25) Anzahl durchlaufender Anschlussriegel
            for (int numberOfBesidesGirders2 = minGirdBesidesCount; numberOfBesidesGirders2 <= maxGirdBesidesCount; numberOfBesidesGirders2++)
            {
                // (29) Anzahl Anschlussriegel vor dem Stützenkopf
                for (int numberOfFrontGirders = minGirdFrontCount; numberOfFrontGirders <= maxGirdFrontCount; numberOfFrontGirders++)
                {
                    LatticeGirderArrangement latticeGirderArrangement = new LatticeGirderArrangement();
                    base.Arrangements.Add(latticeGirderArrangement);
                    // Front girders split the x band of ±(columnDimensionX/2 +
                    // DistanceBesideColumn) into numberOfFrontGirders + 1 equal gaps, one girder
                    // per slot. Example: columnDimensionX = 400, DistanceBesideColumn = 100 and
                    // three girders give a gap of 150 and x = -150, 0, 150.
                    double xGirdersDist = (2.0 * model.LatticeGirder.DistanceBesideColumn + this.columnDimensionX) / (numberOfFrontGirders + 1.0);
                    double dx = Math.Min(model.LatticeGirder.DistanceToFaceOfColumn, 0.35 * model.Slab.d_crit);
                    double xStart1 = -(this.columnDimensionX / 2.0 + model.LatticeGirder.DistanceBesideColumn);
                    // besideGirdersY is the common start y of the beside girders. It is the edge distance
                    // plus half of b, less the cover.
                    double besideGirdersY = edgeDistance + columnDimensionY / 2.0 - cu;
                    // No YMax test applies here; every front slot gets a girder.
                    double ls = GirderLengthFrontOfColumn(model.ls_req);
                    double minLength = GirderLengthFrontOfColumn(model.Slab.d_crit * 1.125);
                    ls = Math.Max(ls, minLength);
                    for (int numFrontGirders = 0; numFrontGirders < numberOfFrontGirders; numFrontGirders++)
                    {
                        // All front girders share y = -(columnDimensionY/2 + dx) and length ls,
                        // which is at least minLength. The compression flag follows
                        // DirectionOfLoad.
                        Pririra.Calculation.Contracts.LatticeGirderFDBII latticeGirderFDBII = new Pririra.Calculation.Contracts.LatticeGirderFDBII(new Vector2D(xStart1 + (numFrontGirders + 1.0) * xGirdersDist, -columnDimensionY / 2.0 - dx), new Vector2D(direktion), ls, h, model.LatticeGirder.UpperLoopOfDiagonals, model.LatticeGirder.DirectionOfLoad == EDirectionOfLoad.Compression);
                        latticeGirderFDBII.IsInZoneC = true;
                        latticeGirderFDBII.MinLength = minLength;
                        latticeGirderFDBII.IsFrontOfColumn = true;
                        latticeGirderArrangement.LatticeGirders.Add(latticeGirderFDBII);
                    }
                    // minLength is reassigned and from here on is the floor for the beside
                    // girders: edgeDistance + d_crit + columnDimensionY - cu, passed through
                    // GirderLengthBesideOfColumn. Example: a sum of 1000 gives (5 + 1) * 200 =
                    // 1200.
                    minLength = GirderLengthBesideOfColumn(edgeDistance + model.Slab.d_crit + columnDimensionY - cu);
                    double longGirderBesidesColumn1X = 0.0;
                    xStart1 = this.columnDimensionX / 2.0 + DistanceBesideOfFirstGirder(model, numberOfBesidesGirders2);
                    for (int numBesideGirders = 0; numBesideGirders < numberOfBesidesGirders2; numBesideGirders++)
                    {
                        ls = Math.Max(minLength, BesidesGirderLength_withOut_JointPerpendicularToFDB(xStart1, defaultJointWidth / 2.0, model.ls_req));
                        // longGirderBesidesColumn1X keeps the last +x beside position, and the +x
                        // extra loop continues from it. longGirderBesidesColumn2X does the same
                        // for the -x side, which places girders at -xStart1.
                        longGirderBesidesColumn1X = xStart1;
                        Pririra.Calculation.Contracts.LatticeGirderFDBII latticeGirderFDBII = new Pririra.Calculation.Contracts.LatticeGirderFDBII(new Vector2D(xStart1, besideGirdersY), new Vector2D(direktion), ls, h, model.LatticeGirder.UpperLoopOfDiagonals, false);
                        latticeGirderFDBII.IsInZoneC = true;
                        latticeGirderFDBII.MinLength = minLength;
                        latticeGirderArrangement.LatticeGirders.Add(latticeGirderFDBII);
                        if (numBesideGirders == 0)
                        {
                            xStart1 += ((numberOfBesidesGirders2 <= 2) ? (0.5 * model.Slab.d_crit) : axisDistance);
                        }
                        else
                        {
                            xStart1 += axisDistance;
                        }
                    }
                    double longGirderBesidesColumn2X = 0.0;
                    xStart1 = this.columnDimensionX / 2.0 + DistanceBesideOfFirstGirder(model, numberOfBesidesGirders2);
                    for (int numBesideGirders = 0; numBesideGirders < numberOfBesidesGirders2; numBesideGirders++)
                    {
                        ls = Math.Max(minLength, Math.Max(minLength, BesidesGirderLength_withOut_JointPerpendicularToFDB(xStart1, defaultJointWidth / 2.0, model.ls_req)));
                        longGirderBesidesColumn2X = xStart1;
                        Pririra.Calculation.Contracts.LatticeGirderFDBII latticeGirderFDBII = new Pririra.Calculation.Contracts.LatticeGirderFDBII(new Vector2D(-xStart1, besideGirdersY), new Vector2D(direktion), ls, h, model.LatticeGirder.UpperLoopOfDiagonals, false);
                        latticeGirderFDBII.IsInZoneC = true;
                        latticeGirderFDBII.MinLength = minLength;
                        latticeGirderArrangement.LatticeGirders.Add(latticeGirderFDBII);
                        if (numBesideGirders == 0)
                        {
                            xStart1 += ((numberOfBesidesGirders2 <= 2) ? (0.5 * model.Slab.d_crit) : axisDistance);
                        }
                        else
                        {
                            xStart1 += axisDistance;
                        }
                    }
                    // xGirdersDist now holds the pitch of the extra girders, 0.75 d_crit.
                    xGirdersDist = 0.75 * model.Slab.d_crit;

                    bool isShortenCentrally = false;
                    bool isOutermostGirder = false;
                    // Uses the same stepping as the lower extra girders of the Horizontal builder,
                    // measured from columnDimensionX/2 along x. The outermost girder targets
                    // columnDimensionX/2 + ls_req - girderWidth/4, no closer than axisDistance to
                    // the previous one. A short last gap sets minGirderLength whatever the offset.
                    while (longGirderBesidesColumn1X + axisDistance - columnDimensionX / 2.0 <= model.ls_req || !isOutermostGirder)
                    {
                        if (longGirderBesidesColumn1X + xGirdersDist + girderWidth / 4.0 - columnDimensionX / 2.0 > model.ls_req)
                        {
                            double oldYMax = longGirderBesidesColumn1X;
                            longGirderBesidesColumn1X = columnDimensionX / 2.0 + model.ls_req - girderWidth / 4.0;
                            isShortenCentrally = longGirderBesidesColumn1X - oldYMax < xGirdersDist;
                            if (longGirderBesidesColumn1X - oldYMax < axisDistance)
                            {
                                longGirderBesidesColumn1X = oldYMax + axisDistance;
                            }
                            isOutermostGirder = true;
                        }
                        else
                        {
                            longGirderBesidesColumn1X += xGirdersDist;
                        }
                        // The length comes from
                        // BesidesGirderLength_withOut_JointPerpendicularToFDB with half the
                        // default joint width; no minLength floor applies to extra girders.
                        ls = BesidesGirderLength_withOut_JointPerpendicularToFDB(longGirderBesidesColumn1X, defaultJointWidth / 2.0, model.ls_req);
                        if (isShortenCentrally) ls = minGirderLength;

                        Pririra.Calculation.Contracts.LatticeGirderFDBII latticeGirderFDBII = new Pririra.Calculation.Contracts.LatticeGirderFDBII(new Vector2D(longGirderBesidesColumn1X, besideGirdersY), new Vector2D(direktion), ls, h, model.LatticeGirder.UpperLoopOfDiagonals, false);
                        // The girder property IsShortenCentrally is set to true on each extra
                        // girder. The local isShortenCentrally only decides the length.
                        latticeGirderFDBII.IsShortenCentrally = true;
                        latticeGirderFDBII.IsOutermostGirder = isOutermostGirder;
                        latticeGirderArrangement.LatticeGirders.Add(latticeGirderFDBII);
                    }
                    // Both flags are reset so the -x side runs its own search for an outermost
                    // girder.
                    isShortenCentrally = false;
                    isOutermostGirder = false;
                    while (longGirderBesidesColumn2X + axisDistance - columnDimensionX / 2.0 <= model.ls_req || !isOutermostGirder)
                    {
                        if (longGirderBesidesColumn2X + xGirdersDist + girderWidth / 4.0 - columnDimensionX / 2.0 > model.ls_req)
                        {
                            double oldYMax = longGirderBesidesColumn2X;
                            longGirderBesidesColumn2X = columnDimensionX / 2.0 + model.ls_req - girderWidth / 4.0;
                            isShortenCentrally = longGirderBesidesColumn2X - oldYMax < xGirdersDist;
                            if (longGirderBesidesColumn2X - oldYMax < axisDistance)
                            {
                                longGirderBesidesColumn2X = oldYMax + axisDistance;
                            }
                            isOutermostGirder = true;
                        }
                        else
                        {
                            longGirderBesidesColumn2X += xGirdersDist;
                        }
                        ls = BesidesGirderLength_withOut_JointPerpendicularToFDB(longGirderBesidesColumn2X, defaultJointWidth / 2.0, model.ls_req);
                        if (isShortenCentrally) ls = minGirderLength;

                        Pririra.Calculation.Contracts.LatticeGirderFDBII latticeGirderFDBII = new Pririra.Calculation.Contracts.LatticeGirderFDBII(new Vector2D(-longGirderBesidesColumn2X, besideGirdersY), new Vector2D(direktion), ls, h, model.LatticeGirder.UpperLoopOfDiagonals, false);
                        latticeGirderFDBII.IsShortenCentrally = true;
                        latticeGirderFDBII.IsOutermostGirder = isOutermostGirder;
                        latticeGirderArrangement.LatticeGirders.Add(latticeGirderFDBII);
                    }
                    // Sorted by x. The grading below steps through single entries, not pairs.
                    latticeGirderArrangement.LatticeGirders = latticeGirderArrangement.LatticeGirders.OrderBy((ILatticeGirder n) => n.BasePoint.X).ToList();

                    // Abstufung der Riegel am Rand der Fertigteile:
                    if (IsGradingOfGirdersAllowed && latticeGirderArrangement.LatticeGirders.Count > 0)
                    {
                        // First throws InvalidOperationException when no girder has x at or above
                        // -0.999 JointNobHeight + offsetX0, so the list needs at least one girder
                        // there.
                        ILatticeGirder edgeGirder = latticeGirderArrangement.LatticeGirders
                            .Where(n => n.BasePoint.X >= -JointNobHeight * 0.999 + offsetX0)
                            .First();
                        int indexOfEdgeGirder = latticeGirderArrangement.LatticeGirders.IndexOf(edgeGirder);
                        int limitLattGirds = indexOfEdgeGirder;

                        // Trace with edge index k: by default entries k+1, k+3, ... and k-1, k-3,
                        // ... are shortened, and k keeps its length. Past JointNobLength the
                        // downward run starts at k-2, keeping k-1 as well. With a parallel joint
                        // within JointNobLength, shortening starts at k+2 and k-2, keeping k-1, k
                        // and k+1.
                        if (edgeGirder.BasePoint.X > JointNobLength + offsetX0)
                            limitLattGirds = indexOfEdgeGirder - 1;

                        if (model.LatticeGirder.JointParallelToFDB && edgeGirder.BasePoint.X <= JointNobLength + offsetX0)
                        {
                            indexOfEdgeGirder = indexOfEdgeGirder + 1;
                            limitLattGirds = indexOfEdgeGirder - 2;
                        }

                        for (int i = indexOfEdgeGirder + 1; i < latticeGirderArrangement.LatticeGirders.Count; i += 2)
                        {
                            (latticeGirderArrangement.LatticeGirders[i] as LatticeGirderFDBII).Shorten();
                        }
                        for (int i = limitLattGirds - 1; i >= 0; i -= 2)
                        {
                            (latticeGirderArrangement.LatticeGirders[i] as LatticeGirderFDBII).Shorten();
                        }
                    }
                }
            }
            // For these edges offsetX0 is still negated at this point, so the grading thresholds
            // above were taken on the unrotated layout using the negated offset.
            if (model.Column.PositionOfEdge == EPositionOfEdge.Right || model.Column.PositionOfEdge == EPositionOfEdge.Bottom)
            {
                SellaVia.Math.Vector2D v = new SellaVia.Math.Vector2D();
                foreach (ILatticeGirderArrangement arrangement in base.Arrangements)
                {
                    foreach (LatticeGirderBase lattegirder in arrangement.LatticeGirders)
                    {
                        lattegirder.RotateAt(180, v);
                    }
                }
            }
        }
        #endregion
        #region creates Arrangements with double shear load cleats
        /// <summary>
        /// Vertical girders with a perpendicular joint. Front girders are laid out as in the other
        /// Vertical builder, beside and extra girders start on y = offsetY0 - defaultJointWidth/2,
        /// and after grading the non-front girders get mirrored copies across offsetY0, trimmed to
        /// maxLengthZoneD.
        /// </summary>
        private void BuildArrangementsParallelB_with_JointPerpendicularToFDB(ILatticeGirderArrangementStrategyModel model, double h)
        {
            direktion = new Vector2D(0.0, -1.0);

            // This builder uses the bottom cover cu, while the other Vertical builder uses
            // GetConcreteCoverTop_co.
            double cu = GetConcreteCoverBottom_cu(model);

            // (25) Anzahl durchlaufender Anschlussriegel
            for (int numberOfBesidesGirders2 = minGirdBesidesCount; numberOfBesidesGirders2 <= maxGirdBesidesCount; numberOfBesidesGirders2++)
            {
                // (29) Anzahl Anschlussriegel vor dem Stützenkopf
                for (int numberOfFrontGirders = minGirdFrontCount; numberOfFrontGirders <= maxGirdFrontCount; numberOfFrontGirders++)
                {
                    LatticeGirderArrangement latticeGirderArrangement0 = new LatticeGirderArrangement();
                    base.Arrangements.Add(latticeGirderArrangement0);
                    double xGirdersDist = (2.0 * model.LatticeGirder.DistanceBesideColumn + columnDimensionX) / (numberOfFrontGirders + 1.0);
                    // xFrontOfColumn plays the role dx has in the other builders: the y gap of the
                    // front girders below the column, capped at 0.35 d_crit.
                    double xFrontOfColumn = Math.Min(model.LatticeGirder.DistanceToFaceOfColumn, 0.35 * model.Slab.d_crit);
                    double xStart1 = -(columnDimensionX / 2.0 + model.LatticeGirder.DistanceBesideColumn);
                    double ls = GirderLengthFrontOfColumn(model.ls_req);
                    double minLength = GirderLengthFrontOfColumn(model.Slab.d_crit * 1.125);
                    ls = Math.Max(ls, minLength);
                    for (int numFrontGirders = 0; numFrontGirders < numberOfFrontGirders; numFrontGirders++)
                    {
                        Pririra.Calculation.Contracts.LatticeGirderFDBII latticeGirderFDBII = new Pririra.Calculation.Contracts.LatticeGirderFDBII(new Vector2D(xStart1 + (numFrontGirders + 1.0) * xGirdersDist, -columnDimensionY / 2.0 - xFrontOfColumn), new Vector2D(direktion), ls, h, model.LatticeGirder.UpperLoopOfDiagonals, model.LatticeGirder.DirectionOfLoad == EDirectionOfLoad.Compression);
                        latticeGirderFDBII.IsInZoneC = true;
                        latticeGirderFDBII.MinLength = minLength;
                        latticeGirderFDBII.IsFrontOfColumn = true;
                        latticeGirderArrangement0.LatticeGirders.Add(latticeGirderFDBII);
                    }
                    // ls3 is the floor for the beside girders on both sides and grows with a
                    // positive offsetY0. Example: d_crit = 200, columnDimensionY = 600,
                    // defaultJointWidth = 200 and offsetY0 = 0 give 400, so (2 + 1) * 200 = 600.
                    double ls3 = GirderLengthBesideOfColumn(model.Slab.d_crit + (columnDimensionY - defaultJointWidth) / 2.0 + offsetY0);

                    double longGirderBesidesColumn1X = 0.0;
                    xStart1 = columnDimensionX / 2.0 + DistanceBesideOfFirstGirder(model, numberOfBesidesGirders2);

                    for (int numBesideGirders = 0; numBesideGirders < numberOfBesidesGirders2; numBesideGirders++)
                    {
                        ls = Math.Max(ls3, BesidesGirderLength_with_JointPerpendicularToFDB(xStart1, defaultJointWidth / 2.0 - offsetY0, model.ls_req));
                        longGirderBesidesColumn1X = xStart1;
                        LatticeGirderFDBII latticeGirderFDB;
                        // The base y offsetY0 - defaultJointWidth/2 follows the joint when it is
                        // shifted in y. The length helper receives the same distance with its sign
                        // flipped, defaultJointWidth/2 - offsetY0.
                        latticeGirderFDB = new LatticeGirderFDBII(new Vector2D(xStart1, offsetY0 - defaultJointWidth / 2.0), new Vector2D(direktion), ls, h, model.LatticeGirder.UpperLoopOfDiagonals, false);
                        latticeGirderFDB.IsInZoneC = true;
                        latticeGirderFDB.MinLength = ls3;
                        latticeGirderArrangement0.LatticeGirders.Add(latticeGirderFDB);

                        if (numBesideGirders == 0)
                        {
                            xStart1 += ((numberOfBesidesGirders2 <= 2) ? (0.5 * model.Slab.d_crit) : axisDistance);
                        }
                        else
                        {
                            xStart1 += axisDistance;
                        }
                    }
                    double longGirderBesidesColumn2X = 0.0;
                    xStart1 = columnDimensionX / 2.0 + DistanceBesideOfFirstGirder(model, numberOfBesidesGirders2);

                    for (int numBesideGirders = 0; numBesideGirders < numberOfBesidesGirders2; numBesideGirders++)
                    {
                        // Mirror of the +x loop. The base x is -xStart1, with the same y and the
                        // same ls3 floor.
                        ls = Math.Max(ls3, BesidesGirderLength_with_JointPerpendicularToFDB(xStart1, defaultJointWidth / 2.0 - offsetY0, model.ls_req));
                        longGirderBesidesColumn2X = xStart1;
                        LatticeGirderFDBII latticeGirderFDB;
                        latticeGirderFDB = new LatticeGirderFDBII(new Vector2D(-xStart1, offsetY0 - defaultJointWidth / 2.0), new Vector2D(direktion), ls, h, model.LatticeGirder.UpperLoopOfDiagonals, false);
                        latticeGirderFDB.IsInZoneC = true;
                        latticeGirderFDB.MinLength = ls3;
                        latticeGirderArrangement0.LatticeGirders.Add(latticeGirderFDB);

                        if (numBesideGirders == 0)
                        {
                            xStart1 += ((numberOfBesidesGirders2 <= 2) ? (0.5 * model.Slab.d_crit) : axisDistance);
                        }
                        else
                        {
                            xStart1 += axisDistance;
                        }
                    }
                    xGirdersDist = 0.75 * model.Slab.d_crit;

                    double ls1;

                    // A joint offset beyond 1 in magnitude takes ls1 from the zone D rounding of
                    // the free width plus offsetY0; otherwise minGirderLength is used. The single
                    // ls1 serves both sides.
                    if (Math.Abs(offsetY0) > 1)
                    {
                        ls1 = GirderLengthBesideOfColumnZoneD((columnDimensionY - defaultJointWidth) / 2.0 + offsetY0);
                    }
                    else
                    {
                        ls1 = minGirderLength;
                    }

                    bool shortenCentrale = false;
                    bool isOutermostGirder = false;
                    while (longGirderBesidesColumn1X + axisDistance - columnDimensionX / 2.0 <= model.ls_req || !isOutermostGirder)
                    {
                        if (longGirderBesidesColumn1X + xGirdersDist + girderWidth / 4.0 - columnDimensionX / 2.0 > model.ls_req)
                        {
                            double oldYMax = longGirderBesidesColumn1X;
                            longGirderBesidesColumn1X = columnDimensionX / 2.0 + model.ls_req - girderWidth / 4.0;
                            shortenCentrale = longGirderBesidesColumn1X - oldYMax < xGirdersDist;
                            if (longGirderBesidesColumn1X - oldYMax < axisDistance)
                            {
                                longGirderBesidesColumn1X = oldYMax + axisDistance;
                            }
                            isOutermostGirder = true;
                        }
                        else
                        {
                            longGirderBesidesColumn1X += xGirdersDist;
                        }

                        ls = BesidesGirderLength_with_JointPerpendicularToFDB(longGirderBesidesColumn1X, defaultJointWidth / 2.0 - offsetY0, model.ls_req);
                        // Both sides test offsetY0 < 1, so with offsetY0 of 1 or more no outermost
                        // girder drops to minGirderLength.
                        if (shortenCentrale && offsetY0 < 1)
                            ls = minGirderLength;

                        {
                            LatticeGirderFDBII latticeGirderFDB;
                            latticeGirderFDB = new LatticeGirderFDBII(new Vector2D(longGirderBesidesColumn1X, offsetY0 - defaultJointWidth / 2.0), new Vector2D(direktion), ls, h, model.LatticeGirder.UpperLoopOfDiagonals, false);
                            latticeGirderFDB.MinLength = ls1;
                            latticeGirderFDB.IsOutermostGirder = isOutermostGirder;
                            latticeGirderArrangement0.LatticeGirders.Add(latticeGirderFDB);
                        }
                    }
                    shortenCentrale = false;
                    isOutermostGirder = false;
                    // This is the -x counterpart of the loop above, with its flags reset just
                    // before it.
                    while (longGirderBesidesColumn2X + axisDistance - columnDimensionX / 2.0 <= model.ls_req || !isOutermostGirder)
                    {
                        if (longGirderBesidesColumn2X + xGirdersDist + girderWidth / 4.0 - columnDimensionX / 2.0 > model.ls_req)
                        {
                            double oldYMax = longGirderBesidesColumn2X;
                            longGirderBesidesColumn2X = columnDimensionX / 2.0 + model.ls_req - girderWidth / 4.0;
                            shortenCentrale = longGirderBesidesColumn2X - oldYMax < xGirdersDist;
                            if (longGirderBesidesColumn2X - oldYMax < axisDistance)
                            {
                                longGirderBesidesColumn2X = oldYMax + axisDistance;
                            }
                            isOutermostGirder = true;
                        }
                        else
                        {
                            longGirderBesidesColumn2X += xGirdersDist;
                        }
                        ls = BesidesGirderLength_with_JointPerpendicularToFDB(longGirderBesidesColumn2X, defaultJointWidth / 2.0 - offsetY0, model.ls_req);
                        if (shortenCentrale && offsetY0 < 1)
                            ls = minGirderLength;

                        LatticeGirderFDBII latticeGirderFDB;
                        latticeGirderFDB = new LatticeGirderFDBII(new Vector2D(-longGirderBesidesColumn2X, offsetY0 - defaultJointWidth / 2.0), new Vector2D(direktion), ls, h, model.LatticeGirder.UpperLoopOfDiagonals, false);
                        latticeGirderFDB.MinLength = ls1;
                        latticeGirderFDB.IsOutermostGirder = isOutermostGirder;
                        latticeGirderArrangement0.LatticeGirders.Add(latticeGirderFDB);
                    }
                    // Sorted by x before grading. The zone D copies are added after the grading
                    // loops run, so those loops never index them.
                    latticeGirderArrangement0.LatticeGirders = latticeGirderArrangement0.LatticeGirders.OrderBy((ILatticeGirder n) => n.BasePoint.X).ToList();

                    // Abstufung der Riegel am Rand der Fertigteile:
                    if (IsGradingOfGirdersAllowed && latticeGirderArrangement0.LatticeGirders.Count > 0)
                    {
                        ILatticeGirder edgeGirder = latticeGirderArrangement0.LatticeGirders
                            .Where(n => n.BasePoint.X >= -JointNobHeight * 0.999 + offsetX0)
                            .First();
                        int indexOfEdgeGirder = latticeGirderArrangement0.LatticeGirders.IndexOf(edgeGirder);
                        int limitLattGirds = indexOfEdgeGirder;

                        // Uses the same single-step grading as the other Vertical builder, with
                        // the thresholds shifted by offsetX0.
                        if (edgeGirder.BasePoint.X > JointNobLength + offsetX0)
                            limitLattGirds = indexOfEdgeGirder - 1;

                        if (model.LatticeGirder.JointParallelToFDB && edgeGirder.BasePoint.X <= JointNobLength + offsetX0)
                        {
                            indexOfEdgeGirder = indexOfEdgeGirder + 1;
                            limitLattGirds = indexOfEdgeGirder - 2;
                        }


                        for (int i = indexOfEdgeGirder + 1; i < latticeGirderArrangement0.LatticeGirders.Count; i += 2)
                        {
                            (latticeGirderArrangement0.LatticeGirders[i] as LatticeGirderFDBII).Shorten();
                        }
                        for (int i = limitLattGirds - 1; i >= 0; i -= 2)
                        {
                            (latticeGirderArrangement0.LatticeGirders[i] as LatticeGirderFDBII).Shorten();
                        }
                    }

                    #region in der Zone D - Stütze - ohne Kraftfluss (Zuganker)
                    //Stützenkopfanschlussbewehrung:
                    double maxLengthZoneD = columnDimensionY / 2.0 - offsetY0 - defaultJointWidth / 2.0 + edgeDistance - cu;
                    // maxLengthZoneD is the room on the other side of the joint:
                    // columnDimensionY/2 - offsetY0 - defaultJointWidth/2 + edgeDistance - cu.
                    // Copies are made only if it reaches minGirderLength within 0.001. Example:
                    // 200 - 0 - 100 + 530 - 30 = 600.
                    if (maxLengthZoneD > minGirderLength - 0.001)
                    {
                        // ToList fixes the set of girders to copy before the loop adds to the same
                        // list; adding to a List while enumerating it throws
                        // InvalidOperationException.
                        foreach (LatticeGirderFDBII fdb in latticeGirderArrangement0.LatticeGirders.OfType<LatticeGirderFDBII>().Where(n => !n.IsFrontOfColumn).ToList())
                        {
                            // Each non-front girder is cloned and passed to RotateAt with 180 and
                            // the point (its own x, offsetY0). For a 180-degree turn about that
                            // point, a base point at offsetY0 - defaultJointWidth/2 moves to
                            // offsetY0 + defaultJointWidth/2.
                            LatticeGirderFDBII latticeGirder = fdb.Clone<LatticeGirderFDBII>();
                            latticeGirder.RotateAt(180.0, new Vector2D(fdb.BasePoint.X, offsetY0));
                            latticeGirderArrangement0.LatticeGirders.Add(latticeGirder);
                            // Copies longer than maxLengthZoneD, within 1e-4, are cut to a
                            // multiple of 200 through MathPlus.RoundDown, never below
                            // minGirderLength. Example: maxLengthZoneD = 600 cuts an 800 copy to
                            // 600. Shorter copies keep their length.
                            if (latticeGirder.Length > maxLengthZoneD - 1e-4)
                            {
                                latticeGirder.Length = Math.Max(minGirderLength, MathPlus.RoundDown<int>(maxLengthZoneD / 200.0) * 200);
                            }
                        }
                    }
                    // Sorts again so the copies sit among the originals by x. Each copy keeps its
                    // original's x, so copy and original end up next to each other.
                    latticeGirderArrangement0.LatticeGirders = latticeGirderArrangement0.LatticeGirders.OrderBy((ILatticeGirder n) => n.BasePoint.X).ToList();
                    #endregion
                }
            }
            // Mirrors every arrangement about the origin for bottom and right edges, the same as in
            // the other builders.
            if (model.Column.PositionOfEdge == EPositionOfEdge.Right || model.Column.PositionOfEdge == EPositionOfEdge.Bottom)
            {
                SellaVia.Math.Vector2D v = new SellaVia.Math.Vector2D();
                foreach (ILatticeGirderArrangement arrangement in base.Arrangements)
                {
                    foreach (LatticeGirderBase lattegirder in arrangement.LatticeGirders)
                    {
                        lattegirder.RotateAt(180, v);
                    }
                }
            }
        }
        #endregion
    }
}
