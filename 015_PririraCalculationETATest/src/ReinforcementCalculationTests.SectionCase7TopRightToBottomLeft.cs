/*
 * Runs the reinforcement calculation for a geometry case 7 column at three corner edge positions
 * and checks the provided steel area for each circular ring. Each test builds the same column,
 * slab and lattice girder settings. It fills a strategy model with required areas and ring widths,
 * lays out 22 lattice girders as mirrored pairs, and passes the column, ring widths and girder
 * list to ReinforcementCalculation. AsProv() then returns one value per ring, and the tests
 * compare these with fixed numbers that are the same in all three. Finally one SVG per ring is
 * written from the calculation's per-ring sections and area values.
 */
using Pririra.Calculation.Contracts;
using Pririra.Contracts;
using Microsoft.VisualStudio.TestTools.UnitTesting;
using System;
using System.Collections.Generic;
using SellaVia.Measurement;
using SellaVia.Math;
using ProFi.Contracts;

namespace Pririra.Calculation.ETA.Test
{
    public partial class ReinforcementCalculationTests
    {
        /// <summary>
        /// This Method create all the arrangement of lattice girder
        /// </summary>
        [TestMethod()]
        [TestCategory("FDB II")]
        public void SectionTest_Case7TopRight()
        {
            #region InputData
            // Column of geometry case 7 with a, a1, b and b1 all 250, plus c = 700 and e = 500.
            // This object goes straight into ReinforcementCalculation, so these values and the
            // edge position below are the column data the calculation sees.
            IColumnGeometryModel c = new ColumnGeometryModel();
            c.GeoCase = 7;
            c.a = 250;
            c.a1 = 250;
            c.b = 250;
            c.b1 = 250;
            c.c =  700;
            c.e = 500;
            // Combines two enum values with bitwise OR to mark a corner. This is the only input
            // that differs between the three tests, and all three assert the same AsProv values.
            c.PositionOfEdge = EPositionOfEdge.Top | EPositionOfEdge.Right;

            // Slab of height 250 with 20 cover on both faces; d = 200 also sets the loop bound
            // below, since 0.75 * d = 150.
            ISlabGeometryModel slabGeo = new SlabGeometryModel();
            slabGeo.h = 250;
            slabGeo.d = 200;
            slabGeo.co = 20;
            slabGeo.cu = 20;

            // Horizontal girders under compression with no joints, 40 beside the column and 0 to
            // its face. This model reaches the strategy model and the SVG helper.
            ILatticeGirderModel model = new LatticeGirderModel();
            model.Direction = ELatticeGirderDirection.Horizontal;
            model.JointParallelToFDB = false;
            model.JointPerpendicularToFDB = false;
            model.DistanceBesideColumn = 40;
            model.DistanceToFaceOfColumn = 0;
            model.DirectionOfLoad = EDirectionOfLoad.Compression;

            // Collects the column, slab, girder model and required values. Of these, only ls_req
            // is read back in this test, for the SVG output.
            ILatticeGirderArrangementStrategyModel latticeGirderArrangementStrategyModel = new LatticeGirderArrangementStrategyModel();
            latticeGirderArrangementStrategyModel.Column = c;
            latticeGirderArrangementStrategyModel.Slab = slabGeo;
            latticeGirderArrangementStrategyModel.LatticeGirder = model;
            // 560 equals the sum of the four ring widths below: 225 + 150 + 150 + 35.
            latticeGirderArrangementStrategyModel.ls_req = 560;

            // Four required areas, one per ring. The second and third are half of the first (1265
            // / 2 = 632.5), and the fourth matches the first entry of AsReqUaDelta1cm.
            List<double> AsReq = new List<double>();
            AsReq.Add(1265);
            AsReq.Add(632.5);
            AsReq.Add(632.5);
            AsReq.Add(18.7838180859884);
            latticeGirderArrangementStrategyModel.AsReq = AsReq;

            // Starts with the same value as AsReq[3]; the loop below appends one entry per step of
            // delta.
            latticeGirderArrangementStrategyModel.AsReqUaDelta1cm = new List<double>() { 18.7838180859884 };
            // Starts at 35. Because the loop adds 10 before computing, the first appended entry
            // uses delta = 45.
            double delta = 35;

            // Continues while the next delta stays below 0.75 * d = 150. Delta takes the values
            // 45, 55, …, 145 (eleven steps) and stops when 145 + 10 = 155 fails, leaving twelve
            // entries. The delta > 0 test holds throughout because delta only grows from 35.
            while (delta > 0 && (delta + 10) < (0.75 * slabGeo.d))
            {
                delta += 10;

                // Scales half of AsReq[0] by delta / (0.75 * d). For delta = 45 this gives 632.5 *
                // 45 / 150 = 189.75; for the last step, delta = 145, it gives 632.5 * 145 / 150 ≈
                // 611.42.
                latticeGirderArrangementStrategyModel.AsReqUaDelta1cm.Add((AsReq[0] / 2) * delta / (0.75 * slabGeo.d));
            }
            
            // Four ring widths. They are passed both to the strategy model and directly to the
            // calculation, and the assert below expects exactly one AsProv value per width.
            List<double> CircularRingWidths = new List<double>();
            CircularRingWidths.Add(225);
            CircularRingWidths.Add(150);
            CircularRingWidths.Add(150);
            CircularRingWidths.Add(35);
            latticeGirderArrangementStrategyModel.CircularRingWidths = CircularRingWidths;

            #region LatticeGirders
            // One arrangement wraps the girder list so the SVG helper can read the layout through
            // latticeGirderArrangements[0].
            List<ILatticeGirderArrangement> latticeGirderArrangements = new List<ILatticeGirderArrangement>();
            LatticeGirderArrangement latticeGirderArrangement = new LatticeGirderArrangement();
            latticeGirderArrangements.Add(latticeGirderArrangement);

            List<ILatticeGirder> latticeGirders = new List<ILatticeGirder>();
            // The list is assigned here before it is filled. The girders added below are the same
            // list object that the calculation receives as an argument.
            latticeGirderArrangement.LatticeGirders = latticeGirders;

            // Each row is a pair with start points at x = ±20 (40 apart, the same as
            // DistanceBesideColumn) and direction vectors pointing away from each other. Every
            // girder shares 210 as its fourth argument; the third argument varies by row.
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20, 670.00001), new Vector2D(1, 0), 400, 210, false));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20, 670.00001), new Vector2D(-1, 0), 400, 210, false));

            // Row spacing from the top is 105, then 150, 150, 100 and 165 down to the middle row.
            // Lengths going inward are 400, 800, 400, 1000, 600.
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20, 565), new Vector2D(1, 0), 800, 210, false));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20, 565), new Vector2D(-1, 0), 800, 210, false));

            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20, 415), new Vector2D(1, 0), 400, 210, false));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20, 415), new Vector2D(-1, 0), 400, 210, false));

            // The longest girders, 1000, are on the rows at y = ±265.
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20, 265), new Vector2D(1, 0), 1000, 210, false));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20, 265), new Vector2D(-1, 0), 1000, 210, false));

            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20, 165), new Vector2D(1, 0), 600, 210, false));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20, 165), new Vector2D(-1, 0), 600, 210, false));

            // The middle row starts at x = ±125 (250 apart, the same as c.a and c.b) instead of
            // ±20. It is the only row built with true as the last argument.
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(125, 0), new Vector2D(1, 0), 800, 210, true));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-125, 0), new Vector2D(-1, 0), 800, 210, true));

            // Rows below the axis repeat the rows above with y negated and the same lengths,
            // listed from the axis outward, so the layout is mirror-symmetric about both axes.
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20, -165), new Vector2D(1, 0), 600, 210, false));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20, -165), new Vector2D(-1, 0), 600, 210, false));

            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20, -265), new Vector2D(1, 0), 1000, 210, false));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20, -265), new Vector2D(-1, 0), 1000, 210, false));

            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20, -415), new Vector2D(1, 0), 400, 210, false));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20, -415), new Vector2D(-1, 0), 400, 210, false));

            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20, -565), new Vector2D(1, 0), 800, 210, false));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20, -565), new Vector2D(-1, 0), 800, 210, false));

            // The bottom row mirrors the top row at y = 670.00001. This completes 11 rows of two,
            // 22 girders in all.
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(20, -670.00001), new Vector2D(1, 0), 400, 210, false));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20, -670.00001), new Vector2D(-1, 0), 400, 210, false));
            #endregion

            // Built from the column, the ring widths and the girder list. AsProv() and the
            // per-ring collections read later all come from this instance.
            ReinforcementCalculation reinforcementCalculation = new ReinforcementCalculation(c, CircularRingWidths, latticeGirders);
            #endregion

            // Returns one provided area per ring, checked below against fixed values with an
            // absolute tolerance of 0.0001.
            IList<double> AsProv = reinforcementCalculation.AsProv();

            #region Verification
            // The count must equal the four ring widths. The expected values decrease from the
            // first ring (≈1235.45) to the last (≈378.86).
            Assert.AreEqual(4, AsProv.Count);
            Assert.AreEqual(1235.45013802132, AsProv[0], 0.0001);
            Assert.AreEqual(1109.16438323879, AsProv[1], 0.0001);
            Assert.AreEqual(856.592873673747, AsProv[2], 0.0001);
            Assert.AreEqual(378.857264347569, AsProv[3], 0.0001);
            #endregion

            #region Graphic
            // Writes one SVG per ring, numbered from 1 via i + 1. SectionsForEachCircularRing and
            // AsValuesForEachCircularRing are indexed with the same i, so each must hold at least
            // AsProv.Count entries.
            for (int i = 0; i < AsProv.Count; i++)
            {
                // Passes the required length from the strategy model and the arrangement that
                // wraps the girder list handed to the calculation.
                SVGHelper.CreateSVG(c, slabGeo, model, latticeGirderArrangements[0], latticeGirderArrangementStrategyModel.ls_req,
                       i + 1, reinforcementCalculation.SectionsForEachCircularRing[i], reinforcementCalculation.AsValuesForEachCircularRing[i]);
            }
            #endregion
        }

        /// <summary>
        /// Repeats the top-right setup with the corner moved to bottom-right. The geometry, girders
        /// and expected AsProv values are unchanged, so the test expects the result not to depend
        /// on which of these corners is marked.
        /// </summary>
        [TestMethod()]
        [TestCategory("FDB II")]
        public void SectionTest_Case7BottomRight()
        {
            #region InputData
            IColumnGeometryModel c = new ColumnGeometryModel();
            c.GeoCase = 7;
            c.a = 250;
            c.a1 = 250;
            c.b = 250;
            c.b1 = 250;
            c.c = 700;
            c.e = 500;
            // The only input that differs from the top-right test: Bottom combined with Right.
            c.PositionOfEdge = EPositionOfEdge.Bottom | EPositionOfEdge.Right;

            // Same slab as the other tests; 0.75 * d = 150 again bounds the delta loop.
            ISlabGeometryModel slabGeo = new SlabGeometryModel();
            slabGeo.h = 250;
            slabGeo.d = 200;
            slabGeo.co = 20;
            slabGeo.cu = 20;

            ILatticeGirderModel model = new LatticeGirderModel();
            model.Direction = ELatticeGirderDirection.Horizontal;
            model.JointParallelToFDB = false;
            model.JointPerpendicularToFDB = false;
            model.DistanceBesideColumn = 40;
            model.DistanceToFaceOfColumn = 0;
            model.DirectionOfLoad = EDirectionOfLoad.Compression;

            // As in the other tests, only ls_req from this model is read back, for the SVG step.
            ILatticeGirderArrangementStrategyModel latticeGirderArrangementStrategyModel = new LatticeGirderArrangementStrategyModel();
            latticeGirderArrangementStrategyModel.Column = c;
            latticeGirderArrangementStrategyModel.Slab = slabGeo;
            latticeGirderArrangementStrategyModel.LatticeGirder = model;
            latticeGirderArrangementStrategyModel.ls_req = 560;

            // The first value is split in half for the second and third rings; the fourth equals
            // the seed of AsReqUaDelta1cm.
            List<double> AsReq = new List<double>();
            AsReq.Add(1265);
            AsReq.Add(632.5);
            AsReq.Add(632.5);
            AsReq.Add(18.7838180859884);
            latticeGirderArrangementStrategyModel.AsReq = AsReq;

            latticeGirderArrangementStrategyModel.AsReqUaDelta1cm = new List<double>() { 18.7838180859884 };
            double delta = 35;

            // Produces the same eleven appended entries as the first test, delta = 45 to 145,
            // because slab.d and AsReq[0] are identical.
            while (delta > 0 && (delta + 10) < (0.75 * slabGeo.d))
            {
                delta += 10;

                latticeGirderArrangementStrategyModel.AsReqUaDelta1cm.Add((AsReq[0] / 2) * delta / (0.75 * slabGeo.d));
            }


            // Widths again total 560, matching ls_req.
            List<double> CircularRingWidths = new List<double>();
            CircularRingWidths.Add(225);
            CircularRingWidths.Add(150);
            CircularRingWidths.Add(150);
            CircularRingWidths.Add(35);
            latticeGirderArrangementStrategyModel.CircularRingWidths = CircularRingWidths;

            #region LatticeGirders
            List<ILatticeGirderArrangement> latticeGirderArrangements = new List<ILatticeGirderArrangement>();
            LatticeGirderArrangement latticeGirderArrangement = new LatticeGirderArrangement();
            latticeGirderArrangements.Add(latticeGirderArrangement);

            List<ILatticeGirder> latticeGirders = new List<ILatticeGirder>();
            latticeGirderArrangement.LatticeGirders = latticeGirders;

            // The same 22-girder, doubly symmetric layout as the top-right test, with each pair
            // starting 40 apart at x = ±20.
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

            // The middle row again starts at x = ±125 with true as the last argument.
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(125, 0), new Vector2D(1, 0), 800, 210, true));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-125, 0), new Vector2D(-1, 0), 800, 210, true));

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
            #endregion

            // Receives the same column values apart from PositionOfEdge, the same ring widths and
            // the same girder layout as the first test.
            ReinforcementCalculation reinforcementCalculation = new ReinforcementCalculation(c, CircularRingWidths, latticeGirders);
            #endregion

            IList<double> AsProv = reinforcementCalculation.AsProv();

            #region Verification
            // Expects the same four values as the top-right case, to the same 0.0001 tolerance.
            Assert.AreEqual(4, AsProv.Count);
            Assert.AreEqual(1235.45013802132, AsProv[0], 0.0001);
            Assert.AreEqual(1109.16438323879, AsProv[1], 0.0001);
            Assert.AreEqual(856.592873673747, AsProv[2], 0.0001);
            Assert.AreEqual(378.857264347569, AsProv[3], 0.0001);
            #endregion

            #region Graphic
            // One SVG per ring index, numbered 1 to 4.
            for (int i = 0; i < AsProv.Count; i++)
            {
                SVGHelper.CreateSVG(c, slabGeo, model, latticeGirderArrangements[0], latticeGirderArrangementStrategyModel.ls_req,
                       i + 1, reinforcementCalculation.SectionsForEachCircularRing[i], reinforcementCalculation.AsValuesForEachCircularRing[i]);
            }
            #endregion
        }

        /// <summary>
        /// Third corner variant, bottom-left, with every other input and expected value matching
        /// the two tests above.
        /// </summary>
        [TestMethod()]
        [TestCategory("FDB II")]
        public void SectionTest_Case7BottomLeft()
        {
            #region InputData
            IColumnGeometryModel c = new ColumnGeometryModel();
            c.GeoCase = 7;
            c.a = 250;
            c.a1 = 250;
            c.b = 250;
            c.b1 = 250;
            c.c = 700;
            c.e = 500;
            // Bottom combined with Left. This is the only input that changes here.
            c.PositionOfEdge = EPositionOfEdge.Bottom | EPositionOfEdge.Left;

            ISlabGeometryModel slabGeo = new SlabGeometryModel();
            slabGeo.h = 250;
            slabGeo.d = 200;
            slabGeo.co = 20;
            slabGeo.cu = 20;

            ILatticeGirderModel model = new LatticeGirderModel();
            model.Direction = ELatticeGirderDirection.Horizontal;
            model.JointParallelToFDB = false;
            model.JointPerpendicularToFDB = false;
            model.DistanceBesideColumn = 40;
            model.DistanceToFaceOfColumn = 0;
            model.DirectionOfLoad = EDirectionOfLoad.Compression;

            ILatticeGirderArrangementStrategyModel latticeGirderArrangementStrategyModel = new LatticeGirderArrangementStrategyModel();
            latticeGirderArrangementStrategyModel.Column = c;
            latticeGirderArrangementStrategyModel.Slab = slabGeo;
            latticeGirderArrangementStrategyModel.LatticeGirder = model;
            latticeGirderArrangementStrategyModel.ls_req = 560;

            List<double> AsReq = new List<double>();
            AsReq.Add(1265);
            AsReq.Add(632.5);
            AsReq.Add(632.5);
            AsReq.Add(18.7838180859884);
            latticeGirderArrangementStrategyModel.AsReq = AsReq;

            latticeGirderArrangementStrategyModel.AsReqUaDelta1cm = new List<double>() { 18.7838180859884 };
            double delta = 35;

            // Same loop as above. With d = 200 the bound is 150 and the list ends with twelve
            // entries, the last being 632.5 * 145 / 150 ≈ 611.42.
            while (delta > 0 && (delta + 10) < (0.75 * slabGeo.d))
            {
                delta += 10;

                latticeGirderArrangementStrategyModel.AsReqUaDelta1cm.Add((AsReq[0] / 2) * delta / (0.75 * slabGeo.d));
            }


            // Four rings of 225, 150, 150 and 35, summing to ls_req = 560.
            List<double> CircularRingWidths = new List<double>();
            CircularRingWidths.Add(225);
            CircularRingWidths.Add(150);
            CircularRingWidths.Add(150);
            CircularRingWidths.Add(35);
            latticeGirderArrangementStrategyModel.CircularRingWidths = CircularRingWidths;
            
            #region LatticeGirders
            List<ILatticeGirderArrangement> latticeGirderArrangements = new List<ILatticeGirderArrangement>();
            LatticeGirderArrangement latticeGirderArrangement = new LatticeGirderArrangement();
            latticeGirderArrangements.Add(latticeGirderArrangement);

            List<ILatticeGirder> latticeGirders = new List<ILatticeGirder>();
            latticeGirderArrangement.LatticeGirders = latticeGirders;

            // The girder layout is unchanged from the other corner tests: mirrored pairs about x =
            // 0 and rows mirrored about y = 0.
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

            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(125, 0), new Vector2D(1, 0), 800, 210, true));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-125, 0), new Vector2D(-1, 0), 800, 210, true));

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
            #endregion

            // Only the edge position inside c distinguishes this calculation from the previous
            // two.
            ReinforcementCalculation reinforcementCalculation = new ReinforcementCalculation(c, CircularRingWidths, latticeGirders);
            #endregion

            IList<double> AsProv = reinforcementCalculation.AsProv();

            #region Verification
            // The same expected counts and values as the other corners; a change in any ring's
            // provided area for this corner would fail here.
            Assert.AreEqual(4, AsProv.Count);
            Assert.AreEqual(1235.45013802132, AsProv[0], 0.0001);
            Assert.AreEqual(1109.16438323879, AsProv[1], 0.0001);
            Assert.AreEqual(856.592873673747, AsProv[2], 0.0001);
            Assert.AreEqual(378.857264347569, AsProv[3], 0.0001);
            #endregion

            #region Graphic
            // The per-ring collections must again cover every index below AsProv.Count for this
            // loop to complete.
            for (int i = 0; i < AsProv.Count; i++)
            {
                SVGHelper.CreateSVG(c, slabGeo, model, latticeGirderArrangements[0], latticeGirderArrangementStrategyModel.ls_req,
                       i + 1, reinforcementCalculation.SectionsForEachCircularRing[i], reinforcementCalculation.AsValuesForEachCircularRing[i]);
            }
            #endregion
        }
    }
}
