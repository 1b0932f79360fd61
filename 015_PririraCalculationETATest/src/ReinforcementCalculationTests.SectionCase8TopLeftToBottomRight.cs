/*
 * Three MSTest cases for geometry case 8 build the same column dimensions, slab, lattice girder
 * settings, required areas and set of 22 lattice girders. The only input that changes between them
 * is the pair of EPositionOfEdge flags on the column. Each test passes the column, four circular
 * ring widths and the girder list to ReinforcementCalculation, reads AsProv once, and checks four
 * values against one shared set of expected numbers. It then writes one SVG per ring from the
 * calculation's per-ring sections and area values, which must hold at least as many entries as
 * AsProv returns.
 */
using System.Collections.Generic;
using System.Linq;
using SellaVia.Math;
using Microsoft.VisualStudio.TestTools.UnitTesting;
using Pririra.Contracts;
using Pririra.Calculation.Contracts;

namespace Pririra.Calculation.ETA.Test
{
    public partial class ReinforcementCalculationTests
    {

        /// <summary>
        /// Sets the column edge flags to Bottom and Right. Of the three tests, only this one passes
        /// the provided areas to AsValueHelper before the assertions.
        /// </summary>
        [TestMethod]
        [TestCategory("FDB II")]
        public void SectionTest_Case8TopLeft()
        {
            // Column geometry used unchanged in all three tests: case 8, with a, a1, b and b1 all
            // 250, and c and e zero.
            IColumnGeometryModel column = new ColumnGeometryModel();
            column.GeoCase = 8;
            column.a = 250;
            column.a1 = 250;
            column.b = 250;
            column.b1 = 250;
            column.c = 0;
            column.e = 0;
            // The two enum values are OR-ed, so both edge bits are set at once.
            column.PositionOfEdge = Pririra.Contracts.EPositionOfEdge.Bottom | EPositionOfEdge.Right;

            // Slab values are the same in every test. slab.d = 200 feeds the ring widths and the
            // loop bound below, where 0.75 * 200 gives 150.
            ISlabGeometryModel slab = new SlabGeometryModel();
            slab.h = 250;
            slab.d = 200;
            slab.co = 20;
            slab.cu = 20;

            // These girder settings reach the SVG helper through the arrangement. The girder
            // objects the calculation receives are built separately further down.
            ILatticeGirderModel latticeGirder = new LatticeGirderModel();
            latticeGirder.Direction = ProFi.Contracts.ELatticeGirderDirection.Horizontal;
            latticeGirder.JointParallelToFDB = false;
            latticeGirder.JointPerpendicularToFDB = false;
            latticeGirder.DistanceBesideColumn = 40;
            latticeGirder.DistanceToFaceOfColumn = 0;
            latticeGirder.DirectionOfLoad = ProFi.Contracts.EDirectionOfLoad.Tension;

            ILatticeGirderArrangementStrategyModel arrangement = new LatticeGirderArrangementStrategyModel();
            arrangement.Column = column;
            arrangement.Slab = slab;
            arrangement.LatticeGirder = latticeGirder;
            // In this file ls_req goes only to the SVG helper, as its fifth argument.
            arrangement.ls_req = 560;
            // Four required areas. The first is 1265, the middle two are each half of it (632.5),
            // and the fourth equals the starting entry of AsReqUaDelta1cm.
            arrangement.AsReq = new List<double>()
            {
                1265,
                632.5,
                632.5,
                18.783818085988420
            };
            arrangement.AsReqUaDelta1cm = new List<double>() { 18.783818085988420 };
            double ringWidth = 35;
            // Grows ringWidth in steps of 10 while the next step stays below 0.75 * slab.d = 150.
            // Starting at 35, it takes the values 45, 55, … 145 over eleven passes and stops
            // because 155 is not below 150, which leaves twelve entries in the list. The ringWidth
            // > 0 guard ends the loop at once if the start value is not positive.
            while (ringWidth > 0 && ringWidth + 10 < 0.75 * slab.d)
            {
                ringWidth += 10;
                // Each entry scales half of AsReq[0] linearly with the current width over 150. For
                // example, the first pass gives 632.5 * 45 / 150 = 189.75 and the last gives 632.5
                // * 145 / 150 ≈ 611.42.
                arrangement.AsReqUaDelta1cm.Add(arrangement.AsReq[0] / 2 * ringWidth / (0.75 * slab.d));
            }

            // Ring widths come out as 225, 150, 150 and 35. The calculation receives this list,
            // and the assertions expect exactly four provided values back.
            arrangement.CircularRingWidths = new List<double>() { 225, 0.75 * slab.d, 0.75 * slab.d, 35 };
            List<ILatticeGirderArrangement> arrangements = new List<ILatticeGirderArrangement>();
            LatticeGirderArrangement latticeGirderArrangement;
            // The assignment inside Add stores the same instance in both the local and the list,
            // so the girders attached to the local later are also reached through the list.
            arrangements.Add(latticeGirderArrangement = new LatticeGirderArrangement());


            // The assignment expression yields the new list itself, so every girder added through
            // latticeGirders also lands in latticeGirderArrangement.LatticeGirders, which the SVG
            // helper receives.
            List<ILatticeGirder> latticeGirders = (latticeGirderArrangement.LatticeGirders = new List<ILatticeGirder>());
            // Girders come in pairs at x = +20 and x = -20, with opposite unit directions (+1, 0)
            // and (-1, 0) and equal remaining arguments. Their y positions mirror about zero, so
            // the whole set is symmetric about both axes.
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20, 670.00001), new Vector2D(+1, 0), 400, 210, false));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20, 670.00001), new Vector2D(-1, 0), 400, 210, false));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20, 565), new Vector2D(+1, 0), 800, 210, false));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20, 565), new Vector2D(-1, 0), 800, 210, false));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20, 415), new Vector2D(+1, 0), 400, 210, false));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20, 415), new Vector2D(-1, 0), 400, 210, false));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20, 265), new Vector2D(+1, 0), 1000, 210, false));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20, 265), new Vector2D(-1, 0), 1000, 210, false));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20, 165), new Vector2D(+1, 0), 600, 210, false));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20, 165), new Vector2D(-1, 0), 600, 210, false));
            // This is the only pair away from x = ±20. It sits at x = ±125 on y = 0 and is the
            // only pair built with the last argument true.
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(125, 0), new Vector2D(+1, 0), 800, 210, true));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-125, 0), new Vector2D(-1, 0), 800, 210, true));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20, -165), new Vector2D(+1, 0), 600, 210, false));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20, -165), new Vector2D(-1, 0), 600, 210, false));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20, -265), new Vector2D(+1, 0), 1000, 210, false));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20, -265), new Vector2D(-1, 0), 1000, 210, false));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20, -415), new Vector2D(+1, 0), 400, 210, false));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20, -415), new Vector2D(-1, 0), 400, 210, false));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20, -565), new Vector2D(+1, 0), 800, 210, false));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20, -565), new Vector2D(-1, 0), 800, 210, false));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20, -670.00001), new Vector2D(+1, 0), 400, 210, false));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20, -670.00001), new Vector2D(-1, 0), 400, 210, false));

            // Built from the column, the ring widths and the girder list alone. The slab, girder
            // settings and required areas are not passed to it.
            ReinforcementCalculation reinforcementCalculation = new ReinforcementCalculation(column, arrangement.CircularRingWidths, latticeGirders);

            // AsProv is read once, and the same list serves both the assertions and the bound of
            // the SVG loop.
            IList<double> asProv = reinforcementCalculation.AsProv();
            AsValueHelper(asProv);
            // The count is checked first, so if it is wrong the test fails before the indexed
            // reads below could run past the end.
            Assert.AreEqual(4, asProv.Count);
            // Each ring value is compared against its expected number with an absolute tolerance
            // of 0.0001.
            Assert.AreEqual(1109.16438323879, asProv[0], 0.0001);
            Assert.AreEqual(730.307118891224, asProv[1], 0.0001);
            Assert.AreEqual(793.449996282485, asProv[2], 0.0001);
            Assert.AreEqual(252.571509565046, asProv[3], 0.0001);


            // i runs from 0 to 3. The helper receives i + 1 (ring numbers 1 to 4), while the
            // zero-based i indexes SectionsForEachCircularRing and AsValuesForEachCircularRing.
            for (int i = 0; i < asProv.Count; i++)
            {
                SVGHelper.CreateSVG(column, slab, latticeGirder,
                    latticeGirderArrangement, arrangement.ls_req, i + 1,
                    reinforcementCalculation.SectionsForEachCircularRing[i], reinforcementCalculation.AsValuesForEachCircularRing[i]);
            }
        }


        /// <summary>
        /// Uses the same inputs as the first test except that the column edge flags are Bottom and
        /// Left. It makes no AsValueHelper call and expects the same four values.
        /// </summary>
        [TestMethod]
        [TestCategory("FDB II")]
        public void SectionTest_Case8TopRight()
        {
            IColumnGeometryModel column = new ColumnGeometryModel();
            column.GeoCase = 8;
            column.a = 250;
            column.a1 = 250;
            column.b = 250;
            column.b1 = 250;
            column.c = 0;
            column.e = 0;
            // Bottom and Left mirror the first test's Bottom and Right across the y axis. Because
            // the girder layout is symmetric about that axis, the mirrored edge meets an identical
            // girder set.
            column.PositionOfEdge = Pririra.Contracts.EPositionOfEdge.Bottom | EPositionOfEdge.Left;

            ISlabGeometryModel slab = new SlabGeometryModel();
            slab.h = 250;
            slab.d = 200;
            slab.co = 20;
            slab.cu = 20;

            ILatticeGirderModel latticeGirder = new LatticeGirderModel();
            latticeGirder.Direction = ProFi.Contracts.ELatticeGirderDirection.Horizontal;
            latticeGirder.JointParallelToFDB = false;
            latticeGirder.JointPerpendicularToFDB = false;
            latticeGirder.DistanceBesideColumn = 40;
            latticeGirder.DistanceToFaceOfColumn = 0;
            latticeGirder.DirectionOfLoad = ProFi.Contracts.EDirectionOfLoad.Tension;

            ILatticeGirderArrangementStrategyModel arrangement = new LatticeGirderArrangementStrategyModel();
            arrangement.Column = column;
            arrangement.Slab = slab;
            arrangement.LatticeGirder = latticeGirder;
            // As in the first test, ls_req only reaches CreateSVG.
            arrangement.ls_req = 560;
            arrangement.AsReq = new List<double>()
            {
                1265,
                632.5,
                632.5,
                18.783818085988420
            };
            arrangement.AsReqUaDelta1cm = new List<double>() { 18.783818085988420 };
            // Same loop as before. With slab.d = 200 it again appends eleven entries, for widths
            // 45 through 145.
            double ringWidth = 35;
            while (ringWidth > 0 && ringWidth + 10 < 0.75 * slab.d)
            {
                ringWidth += 10;
                arrangement.AsReqUaDelta1cm.Add(arrangement.AsReq[0] / 2 * ringWidth / (0.75 * slab.d));
            }

            // Only the middle two widths depend on slab.d. A different slab depth would change 150
            // and 150, while 225 and 35 stay fixed.
            arrangement.CircularRingWidths = new List<double>() { 225, 0.75 * slab.d, 0.75 * slab.d, 35 };
            List<ILatticeGirderArrangement> arrangements = new List<ILatticeGirderArrangement>();
            LatticeGirderArrangement latticeGirderArrangement;
            arrangements.Add(latticeGirderArrangement = new LatticeGirderArrangement());


            // The girder list is rebuilt here with new instances, so this test does not reuse
            // objects created by the first test.
            List<ILatticeGirder> latticeGirders = (latticeGirderArrangement.LatticeGirders = new List<ILatticeGirder>());
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20, 670.00001), new Vector2D(+1, 0), 400, 210, false));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20, 670.00001), new Vector2D(-1, 0), 400, 210, false));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20, 565), new Vector2D(+1, 0), 800, 210, false));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20, 565), new Vector2D(-1, 0), 800, 210, false));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20, 415), new Vector2D(+1, 0), 400, 210, false));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20, 415), new Vector2D(-1, 0), 400, 210, false));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20, 265), new Vector2D(+1, 0), 1000, 210, false));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20, 265), new Vector2D(-1, 0), 1000, 210, false));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20, 165), new Vector2D(+1, 0), 600, 210, false));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20, 165), new Vector2D(-1, 0), 600, 210, false));
            // The pair on y = 0 at x = ±125, again the only one flagged true.
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(125, 0), new Vector2D(+1, 0), 800, 210, true));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-125, 0), new Vector2D(-1, 0), 800, 210, true));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20, -165), new Vector2D(+1, 0), 600, 210, false));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20, -165), new Vector2D(-1, 0), 600, 210, false));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20, -265), new Vector2D(+1, 0), 1000, 210, false));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20, -265), new Vector2D(-1, 0), 1000, 210, false));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20, -415), new Vector2D(+1, 0), 400, 210, false));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20, -415), new Vector2D(-1, 0), 400, 210, false));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20, -565), new Vector2D(+1, 0), 800, 210, false));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20, -565), new Vector2D(-1, 0), 800, 210, false));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20, -670.00001), new Vector2D(+1, 0), 400, 210, false));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20, -670.00001), new Vector2D(-1, 0), 400, 210, false));

            // Receives the same three kinds of input as in the first test. Only the column's edge
            // flags differ.
            ReinforcementCalculation reinforcementCalculation = new ReinforcementCalculation(column, arrangement.CircularRingWidths, latticeGirders);

            IList<double> asProv = reinforcementCalculation.AsProv();
            // The count and all four expected values below are identical to those in the first
            // test, with the same 0.0001 tolerance.
            Assert.AreEqual(4, asProv.Count);
            Assert.AreEqual(1109.16438323879, asProv[0], 0.0001);
            Assert.AreEqual(730.307118891224, asProv[1], 0.0001);
            Assert.AreEqual(793.449996282485, asProv[2], 0.0001);
            Assert.AreEqual(252.571509565046, asProv[3], 0.0001);


            // Writes one SVG per ring, numbered 1 to 4, using the sections and area values the
            // calculation kept for that ring.
            for (int i = 0; i < asProv.Count; i++)
            {
                SVGHelper.CreateSVG(column, slab, latticeGirder,
                    latticeGirderArrangement, arrangement.ls_req, i + 1,
                    reinforcementCalculation.SectionsForEachCircularRing[i], reinforcementCalculation.AsValuesForEachCircularRing[i]);
            }
        }

        /// <summary>
        /// Sets the column edge flags to Top and Right. All other inputs and expected results match
        /// the first two tests, and there is no AsValueHelper call.
        /// </summary>
        [TestMethod]
        [TestCategory("FDB II")]
        public void SectionTest_Case8BottomRight()
        {
            IColumnGeometryModel column = new ColumnGeometryModel();
            column.GeoCase = 8;
            column.a = 250;
            column.a1 = 250;
            column.b = 250;
            column.b1 = 250;
            column.c = 0;
            column.e = 0;
            // Top and Right mirror the first test's Bottom and Right across the x axis. The
            // girders' mirror symmetry in y gives both cases the same girder set.
            column.PositionOfEdge = Pririra.Contracts.EPositionOfEdge.Top | EPositionOfEdge.Right;

            ISlabGeometryModel slab = new SlabGeometryModel();
            slab.h = 250;
            slab.d = 200;
            slab.co = 20;
            slab.cu = 20;

            ILatticeGirderModel latticeGirder = new LatticeGirderModel();
            latticeGirder.Direction = ProFi.Contracts.ELatticeGirderDirection.Horizontal;
            latticeGirder.JointParallelToFDB = false;
            latticeGirder.JointPerpendicularToFDB = false;
            latticeGirder.DistanceBesideColumn = 40;
            latticeGirder.DistanceToFaceOfColumn = 0;
            latticeGirder.DirectionOfLoad = ProFi.Contracts.EDirectionOfLoad.Tension;

            ILatticeGirderArrangementStrategyModel arrangement = new LatticeGirderArrangementStrategyModel();
            arrangement.Column = column;
            arrangement.Slab = slab;
            arrangement.LatticeGirder = latticeGirder;
            // Same ls_req as the other tests. It is passed to CreateSVG and nowhere else.
            arrangement.ls_req = 560;
            arrangement.AsReq = new List<double>()
            {
                1265,
                632.5,
                632.5,
                18.783818085988420
            };
            arrangement.AsReqUaDelta1cm = new List<double>() { 18.783818085988420 };
            double ringWidth = 35;
            // Stops after ringWidth reaches 145, since 145 + 10 is not below 150. AsReqUaDelta1cm
            // then holds twelve values.
            while (ringWidth > 0 && ringWidth + 10 < 0.75 * slab.d)
            {
                ringWidth += 10;
                arrangement.AsReqUaDelta1cm.Add(arrangement.AsReq[0] / 2 * ringWidth / (0.75 * slab.d));
            }

            // Produces {225, 150, 150, 35} for slab.d = 200, the same as in the other two tests.
            arrangement.CircularRingWidths = new List<double>() { 225, 0.75 * slab.d, 0.75 * slab.d, 35 };
            List<ILatticeGirderArrangement> arrangements = new List<ILatticeGirderArrangement>();
            LatticeGirderArrangement latticeGirderArrangement;
            arrangements.Add(latticeGirderArrangement = new LatticeGirderArrangement());


            // The girders added below also end up in latticeGirderArrangement through the shared
            // list reference.
            List<ILatticeGirder> latticeGirders = (latticeGirderArrangement.LatticeGirders = new List<ILatticeGirder>());
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20, 670.00001), new Vector2D(+1, 0), 400, 210, false));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20, 670.00001), new Vector2D(-1, 0), 400, 210, false));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20, 565), new Vector2D(+1, 0), 800, 210, false));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20, 565), new Vector2D(-1, 0), 800, 210, false));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20, 415), new Vector2D(+1, 0), 400, 210, false));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20, 415), new Vector2D(-1, 0), 400, 210, false));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20, 265), new Vector2D(+1, 0), 1000, 210, false));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20, 265), new Vector2D(-1, 0), 1000, 210, false));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20, 165), new Vector2D(+1, 0), 600, 210, false));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20, 165), new Vector2D(-1, 0), 600, 210, false));
            // The y = 0 pair: x = ±125, length argument 800, last argument true.
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(125, 0), new Vector2D(+1, 0), 800, 210, true));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-125, 0), new Vector2D(-1, 0), 800, 210, true));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20, -165), new Vector2D(+1, 0), 600, 210, false));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20, -165), new Vector2D(-1, 0), 600, 210, false));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20, -265), new Vector2D(+1, 0), 1000, 210, false));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20, -265), new Vector2D(-1, 0), 1000, 210, false));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20, -415), new Vector2D(+1, 0), 400, 210, false));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20, -415), new Vector2D(-1, 0), 400, 210, false));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20, -565), new Vector2D(+1, 0), 800, 210, false));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20, -565), new Vector2D(-1, 0), 800, 210, false));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20, -670.00001), new Vector2D(+1, 0), 400, 210, false));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20, -670.00001), new Vector2D(-1, 0), 400, 210, false));

            // Constructed exactly as in the other tests apart from the column flags set above.
            ReinforcementCalculation reinforcementCalculation = new ReinforcementCalculation(column, arrangement.CircularRingWidths, latticeGirders);

            IList<double> asProv = reinforcementCalculation.AsProv();
            // The count is checked before the indexed comparisons so that a short result fails
            // cleanly.
            Assert.AreEqual(4, asProv.Count);
            Assert.AreEqual(1109.16438323879, asProv[0], 0.0001);
            Assert.AreEqual(730.307118891224, asProv[1], 0.0001);
            Assert.AreEqual(793.449996282485, asProv[2], 0.0001);
            Assert.AreEqual(252.571509565046, asProv[3], 0.0001);


            // Any exception thrown by CreateSVG or by the per-ring indexers fails the test, even
            // though every assertion above has already passed.
            for (int i = 0; i < asProv.Count; i++)
            {
                SVGHelper.CreateSVG(column, slab, latticeGirder,
                    latticeGirderArrangement, arrangement.ls_req, i + 1,
                    reinforcementCalculation.SectionsForEachCircularRing[i], reinforcementCalculation.AsValuesForEachCircularRing[i]);
            }
        }
    }
}
