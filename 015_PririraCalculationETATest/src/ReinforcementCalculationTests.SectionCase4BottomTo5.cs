/*
 * Runs ReinforcementCalculation on one fixed set of 22 girders and checks the provided area for
 * each ring in three column placements: GeoCase 4 at the bottom-right edge, GeoCase 4 at the
 * bottom-left edge, and GeoCase 5 with EPositionOfEdge.None. Each test builds column, slab and
 * girder models, then fills a strategy model with required areas, ring widths and the girder list.
 * Only the column, the ring widths and the girder list go to the calculation. AsProv() returns one
 * value per ring, and each value is checked against a fixed number. After that, the per-ring
 * sections and area values from the same calc object are passed to SVGHelper.CreateSVG once for
 * each ring.
 */
using Microsoft.VisualStudio.TestTools.UnitTesting;
using System;
using System.Collections.Generic;
using System.Linq;
using Pririra.Contracts;
using Pririra.Calculation.Contracts;
using SellaVia.Math;
using ProFi.Contracts;

namespace Pririra.Calculation.ETA.Test
{
    /// <summary>
    /// Each test builds the same slab, girder settings and 24 girders, and varies only the column's
    /// GeoCase and PositionOfEdge. The expected AsProv values therefore show how edge position and
    /// geometry case change the area credited per ring.
    /// </summary>
    public partial class ReinforcementCalculationTests
    {
        /// <summary>
        /// Tagged with the FDB II category, like the other two tests, so all three run together
        /// when that category is selected.
        /// </summary>
        [TestMethod]
        [TestCategory("FDB II")]
        public void SectionTest_Case4BottomRight()
        {
            // GeoCase 4 with a, a1, b and b1 all 250, c = 500 and e = 300. Besides GeoCase and
            // PositionOfEdge, c and e are the only column values that change in SectionTest_Case5,
            // where both are 0.
            var column = new ColumnGeometryModel();
            column.GeoCase = 4;
            column.a = 250;
            column.a1 = 250;
            column.b = 250;
            column.b1 = 250;
            column.c = 500;
            column.e = 300;
            // The bitwise OR combines Bottom and Right into one PositionOfEdge value, so both
            // edges are set at once.
            column.PositionOfEdge = Pririra.Contracts.EPositionOfEdge.Bottom | EPositionOfEdge.Right;

            // d = 200 sets the loop bound below, 0.75 * 200 = 150. The test itself never reads h,
            // co or cu.
            var slab = new SlabGeometryModel();
            slab.h = 250;
            slab.d = 200;
            slab.co = 20;
            slab.cu = 20;

            // Direction is Horizontal, and every girder added below has direction (1, 0) or (-1,
            // 0).
            var latticeGirder = new LatticeGirderModel();
            latticeGirder.Direction = ELatticeGirderDirection.Horizontal;
            latticeGirder.JointParallelToFDB = false;
            latticeGirder.JointPerpendicularToFDB = false;
            latticeGirder.DistanceBesideColumn = 40;
            latticeGirder.DistanceToFaceOfColumn = 0;
            latticeGirder.DirectionOfLoad = EDirectionOfLoad.Compression;

            var model = new LatticeGirderArrangementStrategyModel();
            model.Column = column;
            model.Slab = slab;
            model.LatticeGirder = latticeGirder;
            // 560 equals the sum of the ring widths set below: 225 + 150 + 150 + 35 = 560.
            model.ls_req = 560;
            
            // AsReq[1] and AsReq[2] are each half of AsReq[0] (1265 / 2 = 632.5). AsReq[0] also
            // scales every value the loop below adds.
            model.AsReq = new List<double>() { 1265, 632.5, 632.5, 18.7838180859884 };

            // The list is seeded with the same value as AsReq[3], the last ring's requirement.
            model.AsReqUaDelta1cm = new List<double>() { 18.7838180859884 };
            // The increment comes before each Add, so the first added value uses delta 45, not 35.
            var delta = 35.0;
            // The loop stops once the next step would reach 0.75 * d (150 here), so delta runs 45,
            // 55, ..., 145. That adds 11 entries after the seed, 12 in all.
            while(delta > 0 && delta + 10 < 0.75 * slab.d)
            {
                delta += 10;
                // Each entry is AsReq[0] / 2 scaled by delta / (0.75 * d). For example, delta 45
                // gives 632.5 * 45 / 150 = 189.75, and delta 145 gives about 611.42.
                model.AsReqUaDelta1cm.Add(model.AsReq[0] / 2 * delta / (0.75 * slab.d));
            }

            // Four ring widths give four rings, so the calculation must return exactly four AsProv
            // values, one per width, in the same order.
            model.CircularRingWidths = new List<double>() { 225, 150, 150, 35 };

            // The arrangement gets the girder list before any girder is added. The same list
            // variable is later passed to ReinforcementCalculation.
            var latticeGirderArrangements = new List<ILatticeGirderArrangement>();
            var latticeGirderArrangement = new LatticeGirderArrangement();
            latticeGirderArrangements.Add(latticeGirderArrangement);
            var latticeGirders = new List<ILatticeGirder>();
            latticeGirderArrangement.LatticeGirders = latticeGirders;

            // Punktsymmetrische Druckgurte:
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20, 670.00001), new Vector2D(1, 0), 400, 210));
            // Each girder at (20, y) pointing +x has a partner at (-20, -y) pointing -x, so the
            // whole set is point-symmetric about the column centre. Changing one entry breaks that
            // symmetry and the expected values.
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20, 670.00001), new Vector2D(-1, 0), 400, 210));

            // The third constructor argument is mirrored about y = 0: 400, 800, 400, 1000, 600
            // above the axis, 800 on it, then 600, 1000, 400, 800, 400 below. The fourth argument
            // is 210 for all 22 girders.
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20, 565), new Vector2D(1, 0), 800, 210));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20, 565), new Vector2D(-1, 0), 800, 210));

            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20, 415), new Vector2D(1, 0), 400, 210));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20, 415), new Vector2D(-1, 0), 400, 210));

            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20, 265), new Vector2D(1, 0), 1000, 210));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20, 265), new Vector2D(-1, 0), 1000, 210));

            // This is the pair closest to the axis above it. The next pair lies on y = 0 itself,
            // with x = ±125 instead of ±20.
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20, 165), new Vector2D(1, 0), 600, 210));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20, 165), new Vector2D(-1, 0), 600, 210));

            // These two girders sit on the x axis at +/-125 and are the only ones built with the
            // extra true argument. All others use the default for that parameter.
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(125, 0), new Vector2D(1, 0), 800, 210, true));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-125, 0), new Vector2D(-1, 0), 800, 210, true));

            // Below the axis, the pairs repeat the ones above with y negated, in reverse order, so
            // the list runs from y = 670.00001 down to -670.00001.
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20, -165), new Vector2D(1, 0), 600, 210));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20, -165), new Vector2D(-1, 0), 600, 210));

            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20, -265), new Vector2D(1, 0), 1000, 210));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20, -265), new Vector2D(-1, 0), 1000, 210));

            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20, -415), new Vector2D(1, 0), 400, 210));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20, -415), new Vector2D(-1, 0), 400, 210));

            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20, -565), new Vector2D(1, 0), 800, 210));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20, -565), new Vector2D(-1, 0), 800, 210));

            // The outermost pair uses ±670.00001, not a round value. Negating it keeps this pair
            // matching the top pair exactly.
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20, -670.00001), new Vector2D(1, 0), 400, 210));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20, -670.00001), new Vector2D(-1, 0), 400, 210));

            // Only the column, the ring widths and the girder list reach the calculation. The slab
            // and girder settings are used only for drawing.
            var calc = new ReinforcementCalculation(column, model.CircularRingWidths, latticeGirders);

            // This runs before the drawing loop reads SectionsForEachCircularRing and
            // AsValuesForEachCircularRing from the same calc object.
            var asProv = calc.AsProv();
            // Checking the count first makes a short result fail here with an assert message,
            // instead of an index error in the asserts and the loop that follow.
            Assert.AreEqual(4, asProv.Count);
            // Values are compared to 1e-4, so any change in section geometry or rounding inside
            // the calculation shows up here.
            Assert.AreEqual(1361.73589280384, asProv[0], 0.0001);
            // Rings 2 and 3 both have width 150 and get the same provided area in this edge case.
            Assert.AreEqual(1109.16438323879, asProv[1], 0.0001);
            Assert.AreEqual(1109.16438323879, asProv[2], 0.0001);
            // Ring 4 has the smallest width, 35, and also gets the smallest area.
            Assert.AreEqual(378.857264347569, asProv[3], 0.0001);

            // A failed assert above throws, so drawing runs only when all four values match.
            for (int rr = 0; rr < asProv.Count; rr++)
            {

                // Ring numbers passed for drawing are 1-based (rr + 1), while the section and area
                // lists are indexed from 0. Both lists must hold at least as many rings as AsProv
                // returns.
                SVGHelper.CreateSVG(column, slab, latticeGirder, latticeGirderArrangement, model.ls_req, rr + 1, calc.SectionsForEachCircularRing[rr], calc.AsValuesForEachCircularRing[rr]);
            }
        }

        /// <summary>
        /// The inputs are the same as in SectionTest_Case4BottomRight, except that PositionOfEdge
        /// is Bottom | Left.
        /// </summary>
        [TestMethod]
        [TestCategory("FDB II")]
        public void SectionTest_Case4BottomLeft()
        {
            var column = new ColumnGeometryModel();
            column.GeoCase = 4;
            column.a = 250;
            column.a1 = 250;
            column.b = 250;
            column.b1 = 250;
            column.c = 500;
            column.e = 300;
            // This is the only line that differs from the BottomRight test: Left replaces Right in
            // the flag combination.
            column.PositionOfEdge = Pririra.Contracts.EPositionOfEdge.Bottom | EPositionOfEdge.Left;

            var slab = new SlabGeometryModel();
            slab.h = 250;
            slab.d = 200;
            slab.co = 20;
            slab.cu = 20;

            var latticeGirder = new LatticeGirderModel();
            latticeGirder.Direction = ELatticeGirderDirection.Horizontal;
            latticeGirder.JointParallelToFDB = false;
            latticeGirder.JointPerpendicularToFDB = false;
            latticeGirder.DistanceBesideColumn = 40;
            latticeGirder.DistanceToFaceOfColumn = 0;
            latticeGirder.DirectionOfLoad = EDirectionOfLoad.Compression;

            var model = new LatticeGirderArrangementStrategyModel();
            model.Column = column;
            model.Slab = slab;
            model.LatticeGirder = latticeGirder;
            model.ls_req = 560;

            model.AsReq = new List<double>() { 1265, 632.5, 632.5, 18.7838180859884 };

            // The same loop as in the first test builds the same 12-entry list.
            model.AsReqUaDelta1cm = new List<double>() { 18.7838180859884 };
            var delta = 35.0;
            while (delta > 0 && delta + 10 < 0.75 * slab.d)
            {
                delta += 10;
                model.AsReqUaDelta1cm.Add(model.AsReq[0] / 2 * delta / (0.75 * slab.d));
            }

            // The widths again sum to 560, equal to ls_req.
            model.CircularRingWidths = new List<double>() { 225, 150, 150, 35 };

            var latticeGirderArrangements = new List<ILatticeGirderArrangement>();
            var latticeGirderArrangement = new LatticeGirderArrangement();
            latticeGirderArrangements.Add(latticeGirderArrangement);
            var latticeGirders = new List<ILatticeGirder>();
            latticeGirderArrangement.LatticeGirders = latticeGirders;

            // Punktsymmetrische Druckgurte:
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20, 670.00001), new Vector2D(1, 0), 400, 210));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20, 670.00001), new Vector2D(-1, 0), 400, 210));

            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20, 565), new Vector2D(1, 0), 800, 210));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20, 565), new Vector2D(-1, 0), 800, 210));

            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20, 415), new Vector2D(1, 0), 400, 210));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20, 415), new Vector2D(-1, 0), 400, 210));

            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20, 265), new Vector2D(1, 0), 1000, 210));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20, 265), new Vector2D(-1, 0), 1000, 210));

            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20, 165), new Vector2D(1, 0), 600, 210));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20, 165), new Vector2D(-1, 0), 600, 210));

            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(125, 0), new Vector2D(1, 0), 800, 210, true));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-125, 0), new Vector2D(-1, 0), 800, 210, true));

            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20, -165), new Vector2D(1, 0), 600, 210));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20, -165), new Vector2D(-1, 0), 600, 210));

            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20, -265), new Vector2D(1, 0), 1000, 210));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20, -265), new Vector2D(-1, 0), 1000, 210));

            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20, -415), new Vector2D(1, 0), 400, 210));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20, -415), new Vector2D(-1, 0), 400, 210));

            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20, -565), new Vector2D(1, 0), 800, 210));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20, -565), new Vector2D(-1, 0), 800, 210));

            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20, -670.00001), new Vector2D(1, 0), 400, 210));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20, -670.00001), new Vector2D(-1, 0), 400, 210));

            // The calculation gets the same three arguments as in the first test, apart from the
            // edge flag inside column.
            var calc = new ReinforcementCalculation(column, model.CircularRingWidths, latticeGirders);

            var asProv = calc.AsProv();
            Assert.AreEqual(4, asProv.Count);
            // The expected values match the BottomRight case exactly, so mirroring the edge
            // position from right to left must not change the area provided in any ring.
            Assert.AreEqual(1361.73589280384, asProv[0], 0.0001);
            Assert.AreEqual(1109.16438323879, asProv[1], 0.0001);
            Assert.AreEqual(1109.16438323879, asProv[2], 0.0001);
            Assert.AreEqual(378.857264347569, asProv[3], 0.0001);

            for (int rr = 0; rr < asProv.Count; rr++)
            {

                // Again one drawing per ring, numbered 1 to 4 through rr + 1.
                SVGHelper.CreateSVG(column, slab, latticeGirder, latticeGirderArrangement, model.ls_req, rr + 1, calc.SectionsForEachCircularRing[rr], calc.AsValuesForEachCircularRing[rr]);
            }
        }

        /// <summary>
        /// A centre-column case: GeoCase 5, no edge flag, and c and e set to 0. The slab, girder
        /// settings, ring widths and girders are the same as in the edge tests.
        /// </summary>
        [TestMethod]
        [TestCategory("FDB II")]
        public void SectionTest_Case5()
        {
            var column = new ColumnGeometryModel();
            column.GeoCase = 5;
            column.a = 250;
            column.a1 = 250;
            column.b = 250;
            column.b1 = 250;
            column.c = 0;
            column.e = 0;
            // GeoCase 5 uses c = 0 and e = 0, and places the column at the centre rather than at
            // an edge.
            column.PositionOfEdge = Pririra.Contracts.EPositionOfEdge.None;

            var slab = new SlabGeometryModel();
            slab.h = 250;
            slab.d = 200;
            slab.co = 20;
            slab.cu = 20;

            var latticeGirder = new LatticeGirderModel();
            latticeGirder.Direction = ELatticeGirderDirection.Horizontal;
            latticeGirder.JointParallelToFDB = false;
            latticeGirder.JointPerpendicularToFDB = false;
            latticeGirder.DistanceBesideColumn = 40;
            latticeGirder.DistanceToFaceOfColumn = 0;
            latticeGirder.DirectionOfLoad = EDirectionOfLoad.Compression;

            var model = new LatticeGirderArrangementStrategyModel();
            model.Column = column;
            model.Slab = slab;
            model.LatticeGirder = latticeGirder;
            model.ls_req = 560;

            // The required areas match the edge tests, even though the expected provided areas
            // below change.
            model.AsReq = new List<double>() { 1265, 632.5, 632.5, 18.7838180859884 };

            model.AsReqUaDelta1cm = new List<double>() { 18.7838180859884 };
            var delta = 35.0;
            while (delta > 0 && delta + 10 < 0.75 * slab.d)
            {
                delta += 10;
                model.AsReqUaDelta1cm.Add(model.AsReq[0] / 2 * delta / (0.75 * slab.d));
            }

            // The widths are unchanged, so rings 2 and 3 again share the width 150.
            model.CircularRingWidths = new List<double>() { 225, 150, 150, 35 };

            var latticeGirderArrangements = new List<ILatticeGirderArrangement>();
            var latticeGirderArrangement = new LatticeGirderArrangement();
            latticeGirderArrangements.Add(latticeGirderArrangement);
            var latticeGirders = new List<ILatticeGirder>();
            latticeGirderArrangement.LatticeGirders = latticeGirders;

            // Punktsymmetrische Druckgurte:
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20, 670.00001), new Vector2D(1, 0), 400, 210));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20, 670.00001), new Vector2D(-1, 0), 400, 210));

            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20, 565), new Vector2D(1, 0), 800, 210));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20, 565), new Vector2D(-1, 0), 800, 210));

            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20, 415), new Vector2D(1, 0), 400, 210));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20, 415), new Vector2D(-1, 0), 400, 210));

            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20, 265), new Vector2D(1, 0), 1000, 210));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20, 265), new Vector2D(-1, 0), 1000, 210));

            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20, 165), new Vector2D(1, 0), 600, 210));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20, 165), new Vector2D(-1, 0), 600, 210));

            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(125, 0), new Vector2D(1, 0), 800, 210, true));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-125, 0), new Vector2D(-1, 0), 800, 210, true));

            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20, -165), new Vector2D(1, 0), 600, 210));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20, -165), new Vector2D(-1, 0), 600, 210));

            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20, -265), new Vector2D(1, 0), 1000, 210));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20, -265), new Vector2D(-1, 0), 1000, 210));

            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20, -415), new Vector2D(1, 0), 400, 210));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20, -415), new Vector2D(-1, 0), 400, 210));

            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20, -565), new Vector2D(1, 0), 800, 210));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20, -565), new Vector2D(-1, 0), 800, 210));

            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20, -670.00001), new Vector2D(1, 0), 400, 210));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20, -670.00001), new Vector2D(-1, 0), 400, 210));

            // The girder list and ring widths are unchanged, so any difference in results comes
            // from the column: GeoCase, c, e and PositionOfEdge.
            var calc = new ReinforcementCalculation(column, model.CircularRingWidths, latticeGirders);

            var asProv = calc.AsProv();
            Assert.AreEqual(4, asProv.Count);
            // Compared with the edge cases, ring 2 (2218.33 = 2 * 1109.16) and ring 4 (757.71 = 2
            // * 378.86) exactly double. Ring 1 (2470.90 against 1361.74) does not double.
            Assert.AreEqual(2470.90027604263, asProv[0], 0.0001);
            Assert.AreEqual(2218.32876647759, asProv[1], 0.0001);
            // Ring 3 differs from ring 2 here although both have width 150. In the edge cases
            // these two rings were equal.
            Assert.AreEqual(1713.18574734749, asProv[2], 0.0001);
            // Every ring's value here is larger than its edge-case value, ring 3 included: 1713.19
            // against 1109.16.
            Assert.AreEqual(757.714528695138, asProv[3], 0.0001);

            for (int rr = 0; rr < asProv.Count; rr++)
            {

                // rr + 1 numbers the drawings 1 to 4, matching the four asserted areas. Index rr
                // picks that ring's sections and area values.
                SVGHelper.CreateSVG(column, slab, latticeGirder, latticeGirderArrangement, model.ls_req, rr + 1, calc.SectionsForEachCircularRing[rr], calc.AsValuesForEachCircularRing[rr]);
            }
        }
    }
}
