/*
 * Runs a reinforcement calculation for three column edge positions and checks the provided
 * reinforcement per circular ring against fixed numbers. Each test builds its own objects and
 * shares no state with the others. It fills a column geometry, a slab geometry and a lattice
 * girder model, and bundles them in a strategy model that also holds the ring widths. It then adds
 * 22 girders to a list that an arrangement object also holds, passes the column, the ring widths
 * and that list to ReinforcementCalculation, and compares AsProv entry by entry within 0.0001.
 * After all assertions pass, it reads the per-ring sections and As values and writes one SVG per
 * ring.
 */
using System;
using System.Collections.Generic;
using Microsoft.VisualStudio.TestTools.UnitTesting;

using Pririra.Contracts;
using Pririra.Calculation.Contracts;

using SellaVia.Measurement;
using System.Linq;

using ProFi.Contracts;
using SellaVia.Math;

namespace Pririra.Calculation.ETA.Test
{
    public partial class ReinforcementCalculationTests
    {
        #region FDB II

        /// <summary>
        /// Case 3 with the edge on the right. The girders are placed along the x axis and then
        /// turned with RotateAt(90.0), while Direction is Horizontal. The two Case 4 tests keep the
        /// same girders unturned and set Direction to Vertical.
        /// </summary>
        [TestMethod]
        [TestCategory("FDB II")]
        public void SectionTest_Case3Right()
        {
            // ---------------------------------------------------------------------------------------------------------

            IColumnGeometryModel column = new ColumnGeometryModel();
            // Case 3 uses e = 0, and both Case 4 tests use e = 300. a, a1, b, b1 and c are the
            // same in all three tests.
            column.GeoCase = 3;
            column.a = 250;
            column.a1 = 250;
            column.b = 250;
            column.b1 = 250;
            column.c = 500;
            column.e = 0;
            // Here a single edge value is set, not a combination as in the Case 4 tests.
            column.PositionOfEdge = EPositionOfEdge.Right;

            ISlabGeometryModel slab = new SlabGeometryModel();
            slab.h = 250;
            // d = 200 sets the upper bound of the ua loop below: 0.75 * 200 = 150.
            slab.d = 200;
            slab.co = 20;
            slab.cu = 20;

            ILatticeGirderModel latticeGirderModel = new LatticeGirderModel();

            // This is the only test with Horizontal; it goes with the 90.0 rotation applied to the
            // girders further down.
            latticeGirderModel.Direction = ELatticeGirderDirection.Horizontal;
            latticeGirderModel.JointParallelToFDB = false;      // Fuss in paralleler Richtung am FDB
            latticeGirderModel.JointPerpendicularToFDB = false; // Fuss in senkrechter Richtung am FDB
            latticeGirderModel.DistanceBesideColumn = 40;       // Fachwerkträgerfuss neben Stütze
            latticeGirderModel.DistanceToFaceOfColumn = 0;      // Fachwerkträgerfuss von der Stützenkante weg
            latticeGirderModel.DirectionOfLoad = EDirectionOfLoad.Tension;

            // The strategy model groups column, slab and girder settings. Of its values, only
            // CircularRingWidths reaches ReinforcementCalculation, and ls_req reaches CreateSVG.
            ILatticeGirderArrangementStrategyModel latticeGirderArrangementStrategyModel = new LatticeGirderArrangementStrategyModel();
            latticeGirderArrangementStrategyModel.Column = column;
            latticeGirderArrangementStrategyModel.Slab = slab;
            latticeGirderArrangementStrategyModel.LatticeGirder = latticeGirderModel;

            // ---------------------------------------------------------------------------------------------------------

            latticeGirderArrangementStrategyModel.ls_req = 560;
            // Four AsReq entries, one per ring width. The first entry halved, 1265 / 2 = 632.5,
            // equals the second and third entries. The fourth entry equals the value used to seed
            // AsReqUaDelta1cm.
            latticeGirderArrangementStrategyModel.AsReq = new List<double>() { 1265, 632.5, 632.5, 18.7838180859884 };
            latticeGirderArrangementStrategyModel.AsReqUaDelta1cm = new List<double>() { 18.7838180859884 };
            // ua starts at 35, and the loop adds 10 before each append, so the first value it uses
            // is 45.
            var ua = 35d;
            // The loop continues while ua + 10 stays below 0.75 * d = 150. The trace runs 45, 55,
            // …, 145, which is 11 passes. At ua = 145 the test 155 < 150 fails, so the list ends
            // with 1 seed plus 11 values, 12 entries.
            while (ua > 0 && (ua + 10) < 0.75 * slab.d)
            {
                ua += 10;
                // Each value is AsReq[0] / 2 * ua / (0.75 * d). For ua = 45 this is 632.5 * 45 /
                // 150 = 189.75. For the last pass, ua = 145, it gives 632.5 * 145 / 150 ≈ 611.42.
                // The values grow linearly with ua.
                latticeGirderArrangementStrategyModel.AsReqUaDelta1cm.Add(latticeGirderArrangementStrategyModel.AsReq[0] / 2 * ua / (0.75 * slab.d));
            }

            // The widths add up to 225 + 150 + 150 + 35 = 560, which equals ls_req. The running
            // outer radii are 225, 375, 525 and 560. Four widths match the four AsProv entries
            // asserted below.
            latticeGirderArrangementStrategyModel.CircularRingWidths = new List<double>() { 225, 150, 150, 35 };

            // ---------------------------------------------------------------------------------------------------------

            var list = new List<ILatticeGirderArrangement>();
            // The arrangement exists only so it can be handed to CreateSVG. The list it is added
            // to is not read again.
            var latticeGirderArrangement = new LatticeGirderArrangement();
            list.Add(latticeGirderArrangement);

            var latticeGirders = new List<ILatticeGirder>();
            // The arrangement holds this same List instance, so girders added afterwards are also
            // seen through latticeGirderArrangement.
            latticeGirderArrangement.LatticeGirders = latticeGirders;

            // Girders come in pairs mirrored in x: the start x and the direction vector flip sign,
            // and length and the value 210 stay the same. The pair rows sit at symmetric y values:
            // ±670.00001, ±565, ±415, ±265, ±165 and 0, giving 11 pairs, 22 girders.
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20, 670.00001), new Vector2D(1, 0), 400, 210, false));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20, 670.00001), new Vector2D(-1, 0), 400, 210, false));

            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20, 565), new Vector2D(1, 0), 800, 210, false));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20, 565), new Vector2D(-1, 0), 800, 210, false));

            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20, 415), new Vector2D(1, 0), 400, 210, false));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20, 415), new Vector2D(-1, 0), 400, 210, false));

            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20, 265), new Vector2D(1, 0), 1000, 210, false));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20, 265), new Vector2D(-1, 0), 1000, 210, false));

            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20, 165), new Vector2D(1, 0), 600, 210, false));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20, 165), new Vector2D(-1, 0), 600, 210, false));

            // The pair on y = 0 is the only one that starts at ±125 instead of ±20 and the only
            // one with the last argument set to true.
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(0 + 125, 0), new Vector2D(1, 0), 800, 210, true));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(0 - 125, 0), new Vector2D(-1, 0), 800, 210, true));

            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20, -165), new Vector2D(1, 0), 600, 210, false));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20, -165), new Vector2D(-1, 0), 600, 210, false));

            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20, -265), new Vector2D(1, 0), 1000, 210, false));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20, -265), new Vector2D(-1, 0), 1000, 210, false));

            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20, -415), new Vector2D(1, 0), 400, 210, false));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20, -415), new Vector2D(-1, 0), 400, 210, false));

            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20, -565), new Vector2D(1, 0), 800, 210, false));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20, -565), new Vector2D(-1, 0), 800, 210, false));

            // The last pair mirrors the first one in y, so the whole layout is symmetric in both x
            // and y before the rotation.
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20, -670.00001), new Vector2D(1, 0), 400, 210, false));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20, -670.00001), new Vector2D(-1, 0), 400, 210, false));

            // ---------------------------------------------------------------------------------------------------------

            var columnCenterPoint = new SellaVia.Math.Vector2D();
            // RotateAt is reached through LatticeGirderBase, not ILatticeGirder, hence the cast.
            // If any element does not derive from that class, the cast throws and the test fails.
            // Every girder gets the same call, with 90.0 about columnCenterPoint.
            foreach (var latticeGirder in latticeGirders)
            {
                ((LatticeGirderBase)latticeGirder).RotateAt(90.0, columnCenterPoint);
            }

            // Only the column, the ring widths and the girder list go in. Slab, girder model and
            // AsReq values are not passed to this constructor.
            var o = new ReinforcementCalculation(column, latticeGirderArrangementStrategyModel.CircularRingWidths, latticeGirders);

            var asProv = o.AsProv();
            // The count must equal the four ring widths given above.
            Assert.AreEqual(4, asProv.Count);
            // Rings 2 and 3 expect different values here (1713.19 vs 1586.90), even though both
            // rings are 150 wide.
            Assert.AreEqual(1965.75725691254, asProv[0], 0.0001);
            Assert.AreEqual(1713.18574734749, asProv[1], 0.0001);
            Assert.AreEqual(1586.89999256497, asProv[2], 0.0001);
            // The fourth ring, 35 wide, expects 378.857264347569 in all three tests.
            Assert.AreEqual(378.857264347569, asProv[3], 0.0001);

            // The loop runs only after every assertion has passed, so a failed check writes no
            // SVG.
            for (int i = 0; i < asProv.Count; i++)
            {
                // i + 1 passes a 1-based ring number, while i indexes the per-ring lists. Those
                // lists are read here without checks and must have at least asProv.Count entries.
                SVGHelper.CreateSVG(column, slab, latticeGirderModel, latticeGirderArrangement, latticeGirderArrangementStrategyModel.ls_req, i + 1, o.SectionsForEachCircularRing[i], o.AsValuesForEachCircularRing[i]);
            }
        }

        /// <summary>
        /// Same slab, strategy values, ring widths and girder coordinates as Case 3. The
        /// differences are GeoCase 4, e = 300, a Top and Left edge, Direction Vertical, and no
        /// rotation of the girders.
        /// </summary>
        [TestMethod]
        [TestCategory("FDB II")]
        public void SectionTest_Case4TopLeft()
        {
            // ---------------------------------------------------------------------------------------------------------

            IColumnGeometryModel column = new ColumnGeometryModel();
            column.GeoCase = 4;
            column.a = 250;
            column.a1 = 250;
            column.b = 250;
            column.b1 = 250;
            column.c = 500;
            column.e = 300;
            // Two edge values are joined with bitwise OR into one combined value.
            column.PositionOfEdge = EPositionOfEdge.Top | EPositionOfEdge.Left;

            ISlabGeometryModel slab = new SlabGeometryModel();
            slab.h = 250;
            slab.d = 200;
            slab.co = 20;
            slab.cu = 20;

            ILatticeGirderModel latticeGirderModel = new LatticeGirderModel();

            // Vertical here matches girders that are left unturned below, unlike the Case 3 test.
            latticeGirderModel.Direction = ELatticeGirderDirection.Vertical;
            latticeGirderModel.JointParallelToFDB = false;      // Fuss in paralleler Richtung am FDB
            latticeGirderModel.JointPerpendicularToFDB = false; // Fuss in senkrechter Richtung am FDB
            latticeGirderModel.DistanceBesideColumn = 40;       // Fachwerkträgerfuss neben Stütze
            latticeGirderModel.DistanceToFaceOfColumn = 0;      // Fachwerkträgerfuss von der Stützenkante weg
            latticeGirderModel.DirectionOfLoad = EDirectionOfLoad.Tension;

            ILatticeGirderArrangementStrategyModel latticeGirderArrangementStrategyModel = new LatticeGirderArrangementStrategyModel();
            latticeGirderArrangementStrategyModel.Column = column;
            latticeGirderArrangementStrategyModel.Slab = slab;
            latticeGirderArrangementStrategyModel.LatticeGirder = latticeGirderModel;

            // ---------------------------------------------------------------------------------------------------------

            latticeGirderArrangementStrategyModel.ls_req = 560;
            latticeGirderArrangementStrategyModel.AsReq = new List<double>() { 1265, 632.5, 632.5, 18.7838180859884 };
            latticeGirderArrangementStrategyModel.AsReqUaDelta1cm = new List<double>() { 18.7838180859884 };
            // slab.d is still 200, so this loop again yields the same 12 AsReqUaDelta1cm entries
            // as in Case 3.
            var ua = 35d;
            while (ua > 0 && (ua + 10) < 0.75 * slab.d)
            {
                ua += 10;
                latticeGirderArrangementStrategyModel.AsReqUaDelta1cm.Add(latticeGirderArrangementStrategyModel.AsReq[0] / 2 * ua / (0.75 * slab.d));
            }

            latticeGirderArrangementStrategyModel.CircularRingWidths = new List<double>() { 225, 150, 150, 35 };

            // ---------------------------------------------------------------------------------------------------------

            var list = new List<ILatticeGirderArrangement>();
            var latticeGirderArrangement = new LatticeGirderArrangement();
            list.Add(latticeGirderArrangement);

            var latticeGirders = new List<ILatticeGirder>();
            latticeGirderArrangement.LatticeGirders = latticeGirders;

            // The same 22 mirrored girders as in Case 3, built fresh so that this test does not
            // depend on the other one.
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20, 670.00001), new Vector2D(1, 0), 400, 210, false));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20, 670.00001), new Vector2D(-1, 0), 400, 210, false));

            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20, 565), new Vector2D(1, 0), 800, 210, false));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20, 565), new Vector2D(-1, 0), 800, 210, false));

            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20, 415), new Vector2D(1, 0), 400, 210, false));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20, 415), new Vector2D(-1, 0), 400, 210, false));

            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20, 265), new Vector2D(1, 0), 1000, 210, false));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20, 265), new Vector2D(-1, 0), 1000, 210, false));

            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20, 165), new Vector2D(1, 0), 600, 210, false));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20, 165), new Vector2D(-1, 0), 600, 210, false));

            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(0 + 125, 0), new Vector2D(1, 0), 800, 210, true));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(0 - 125, 0), new Vector2D(-1, 0), 800, 210, true));

            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20, -165), new Vector2D(1, 0), 600, 210, false));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20, -165), new Vector2D(-1, 0), 600, 210, false));

            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20, -265), new Vector2D(1, 0), 1000, 210, false));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20, -265), new Vector2D(-1, 0), 1000, 210, false));

            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20, -415), new Vector2D(1, 0), 400, 210, false));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20, -415), new Vector2D(-1, 0), 400, 210, false));

            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20, -565), new Vector2D(1, 0), 800, 210, false));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20, -565), new Vector2D(-1, 0), 800, 210, false));

            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20, -670.00001), new Vector2D(1, 0), 400, 210, false));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20, -670.00001), new Vector2D(-1, 0), 400, 210, false));

            // The girders are passed exactly as built, with no RotateAt step before this call.
            var o = new ReinforcementCalculation(column, latticeGirderArrangementStrategyModel.CircularRingWidths, latticeGirders);

            var asProv = o.AsProv();
            Assert.AreEqual(4, asProv.Count);
            // Ring 1 expects 1361.74 here against 1965.76 in Case 3. Both use the same girder
            // coordinates, before Case 3 turns its girders.
            Assert.AreEqual(1361.73589280384, asProv[0], 0.0001);
            // Rings 2 and 3 expect the same value, 1109.16438323879, in this case.
            Assert.AreEqual(1109.16438323879, asProv[1], 0.0001);
            Assert.AreEqual(1109.16438323879, asProv[2], 0.0001);
            Assert.AreEqual(378.857264347569, asProv[3], 0.0001);

            for (int i = 0; i < asProv.Count; i++)
            {
                // SVG output per ring works as in Case 3, with the unturned girders held by the
                // arrangement.
                SVGHelper.CreateSVG(column, slab, latticeGirderModel, latticeGirderArrangement, latticeGirderArrangementStrategyModel.ls_req, i + 1, o.SectionsForEachCircularRing[i], o.AsValuesForEachCircularRing[i]);
            }
        }

        /// <summary>
        /// This test differs from Case4TopLeft only in using Right instead of Left in
        /// PositionOfEdge. Every other input is identical.
        /// </summary>
        [TestMethod]
        [TestCategory("FDB II")]
        public void SectionTest_Case4TopRight()
        {
            // ---------------------------------------------------------------------------------------------------------

            IColumnGeometryModel column = new ColumnGeometryModel();
            column.GeoCase = 4;
            column.a = 250;
            column.a1 = 250;
            column.b = 250;
            column.b1 = 250;
            column.c = 500;
            column.e = 300;
            // The Top and Right flags are combined here, mirroring the Top and Left combination of
            // the previous test.
            column.PositionOfEdge = EPositionOfEdge.Top | EPositionOfEdge.Right;

            ISlabGeometryModel slab = new SlabGeometryModel();
            slab.h = 250;
            slab.d = 200;
            slab.co = 20;
            slab.cu = 20;

            ILatticeGirderModel latticeGirderModel = new LatticeGirderModel();

            latticeGirderModel.Direction = ELatticeGirderDirection.Vertical;
            latticeGirderModel.JointParallelToFDB = false;      // Fuss in paralleler Richtung am FDB
            latticeGirderModel.JointPerpendicularToFDB = false; // Fuss in senkrechter Richtung am FDB
            latticeGirderModel.DistanceBesideColumn = 40;       // Fachwerkträgerfuss neben Stütze
            latticeGirderModel.DistanceToFaceOfColumn = 0;      // Fachwerkträgerfuss von der Stützenkante weg
            latticeGirderModel.DirectionOfLoad = EDirectionOfLoad.Tension;

            ILatticeGirderArrangementStrategyModel latticeGirderArrangementStrategyModel = new LatticeGirderArrangementStrategyModel();
            latticeGirderArrangementStrategyModel.Column = column;
            latticeGirderArrangementStrategyModel.Slab = slab;
            latticeGirderArrangementStrategyModel.LatticeGirder = latticeGirderModel;

            // ---------------------------------------------------------------------------------------------------------

            latticeGirderArrangementStrategyModel.ls_req = 560;
            latticeGirderArrangementStrategyModel.AsReq = new List<double>() { 1265, 632.5, 632.5, 18.7838180859884 };
            latticeGirderArrangementStrategyModel.AsReqUaDelta1cm = new List<double>() { 18.7838180859884 };
            var ua = 35d;
            while (ua > 0 && (ua + 10) < 0.75 * slab.d)
            {
                ua += 10;
                // The same loop as before gives the same 12 entries, since d and AsReq[0] are
                // unchanged.
                latticeGirderArrangementStrategyModel.AsReqUaDelta1cm.Add(latticeGirderArrangementStrategyModel.AsReq[0] / 2 * ua / (0.75 * slab.d));
            }

            latticeGirderArrangementStrategyModel.CircularRingWidths = new List<double>() { 225, 150, 150, 35 };

            // ---------------------------------------------------------------------------------------------------------

            var list = new List<ILatticeGirderArrangement>();
            var latticeGirderArrangement = new LatticeGirderArrangement();
            list.Add(latticeGirderArrangement);

            var latticeGirders = new List<ILatticeGirder>();
            latticeGirderArrangement.LatticeGirders = latticeGirders;

            // The girder layout is mirror-symmetric in x, and each pair differs only in the sign
            // of x and of the direction.
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20, 670.00001), new Vector2D(1, 0), 400, 210, false));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20, 670.00001), new Vector2D(-1, 0), 400, 210, false));

            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20, 565), new Vector2D(1, 0), 800, 210, false));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20, 565), new Vector2D(-1, 0), 800, 210, false));

            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20, 415), new Vector2D(1, 0), 400, 210, false));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20, 415), new Vector2D(-1, 0), 400, 210, false));

            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20, 265), new Vector2D(1, 0), 1000, 210, false));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20, 265), new Vector2D(-1, 0), 1000, 210, false));

            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20, 165), new Vector2D(1, 0), 600, 210, false));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20, 165), new Vector2D(-1, 0), 600, 210, false));

            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(0 + 125, 0), new Vector2D(1, 0), 800, 210, true));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(0 - 125, 0), new Vector2D(-1, 0), 800, 210, true));

            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20, -165), new Vector2D(1, 0), 600, 210, false));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20, -165), new Vector2D(-1, 0), 600, 210, false));

            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20, -265), new Vector2D(1, 0), 1000, 210, false));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20, -265), new Vector2D(-1, 0), 1000, 210, false));

            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20, -415), new Vector2D(1, 0), 400, 210, false));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20, -415), new Vector2D(-1, 0), 400, 210, false));

            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20, -565), new Vector2D(1, 0), 800, 210, false));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20, -565), new Vector2D(-1, 0), 800, 210, false));

            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20, -670.00001), new Vector2D(1, 0), 400, 210, false));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20, -670.00001), new Vector2D(-1, 0), 400, 210, false));

            // As in Case4TopLeft, the girders go in unturned.
            var o = new ReinforcementCalculation(column, latticeGirderArrangementStrategyModel.CircularRingWidths, latticeGirders);

            var asProv = o.AsProv();
            Assert.AreEqual(4, asProv.Count);
            // All four expected values are exactly the ones asserted in Case4TopLeft.
            Assert.AreEqual(1361.73589280384, asProv[0], 0.0001);
            Assert.AreEqual(1109.16438323879, asProv[1], 0.0001);
            Assert.AreEqual(1109.16438323879, asProv[2], 0.0001);
            Assert.AreEqual(378.857264347569, asProv[3], 0.0001);

            for (int i = 0; i < asProv.Count; i++)
            {
                // One SVG is written per ring, numbered from 1, after all assertions have passed.
                SVGHelper.CreateSVG(column, slab, latticeGirderModel, latticeGirderArrangement, latticeGirderArrangementStrategyModel.ls_req, i + 1, o.SectionsForEachCircularRing[i], o.AsValuesForEachCircularRing[i]);
            }
        }

        #endregion
    }
}
