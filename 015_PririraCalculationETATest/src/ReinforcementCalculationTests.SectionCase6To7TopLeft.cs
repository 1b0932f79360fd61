/*
 * Checks the provided reinforcement area that ReinforcementCalculation reports for each circular
 * ring, in three column edge cases that share one symmetric layout of 22 lattice girders. Each
 * test fills the column, slab, girder-type and strategy models and builds the girder list. It then
 * passes only the column model, the ring widths and the girders to the calculation, and asserts
 * the four AsProv() values to within 0.0001. After the assertions it reads the calculation's
 * per-ring sections and area values and writes one SVG drawing per ring. The two case 6 tests
 * differ only in PositionOfEdge and expect the same numbers, while the case 7 test also sets c to
 * 700 and combines two edge flags.
 */
using System;
using System.Collections.Generic;
using Microsoft.VisualStudio.TestTools.UnitTesting;
using ProFi.Contracts;
using Pririra.Calculation;
using Pririra.Calculation.Contracts;
using Pririra.Contracts;
using SellaVia.Math;
using SellaVia.Measurement;
using Pririra.GraphicSVG;

namespace Pririra.Calculation.ETA.Test
{
    public partial class ReinforcementCalculationTests
    {
        /// <summary>
        /// Case 6 with the edge on top; the expected areas fall ring by ring, from 1839.47 in the
        /// first ring to 631.43 in the fourth.
        /// </summary>
        [TestMethod]
        [TestCategory("FDB II")]
        public void SectionTest_Case6Top()
        {
            // Square column: a, a1, b and b1 are all 250, and c stays 0 for case 6, whereas the
            // case 7 test raises it to 700.
            IColumnGeometryModel columnGeometryModel = new ColumnGeometryModel();
            columnGeometryModel.GeoCase = 6;
            columnGeometryModel.a = 250;
            columnGeometryModel.a1 = 250;
            columnGeometryModel.b = 250;
            columnGeometryModel.b1 = 250;
            columnGeometryModel.c = 0;
            columnGeometryModel.e = 500;
            columnGeometryModel.PositionOfEdge = EPositionOfEdge.Top;

            // Of these slab values only d feeds the arithmetic below, where 0.75 * d = 150 bounds
            // the distance loop; the whole slab model goes to the SVG drawing but never to the
            // calculation.
            ISlabGeometryModel slabGeometryModel = new SlabGeometryModel();
            slabGeometryModel.h = 250;
            slabGeometryModel.d = 200;
            slabGeometryModel.co = 20;
            slabGeometryModel.cu = 20;

            // This girder-type model is handed to SVGHelper.CreateSVG directly. The calculation
            // reaches it only through the strategy model, and that model is never passed to
            // ReinforcementCalculation.
            ILatticeGirderModel latticeGirderTypeModel = new LatticeGirderModel();
            latticeGirderTypeModel.Direction = ELatticeGirderDirection.Horizontal;
            latticeGirderTypeModel.JointParallelToFDB = false;
            latticeGirderTypeModel.JointPerpendicularToFDB = false;
            latticeGirderTypeModel.DistanceBesideColumn = 40;
            latticeGirderTypeModel.DistanceToFaceOfColumn = 0;
            latticeGirderTypeModel.DirectionOfLoad = EDirectionOfLoad.Compression;

            // Only two of the strategy values are read later: CircularRingWidths goes to the
            // calculation and ls_req goes to the drawing.
            ILatticeGirderArrangementStrategyModel latticeGirderArrangementStrategyModel = new LatticeGirderArrangementStrategyModel();
            latticeGirderArrangementStrategyModel.Column = columnGeometryModel;
            latticeGirderArrangementStrategyModel.Slab = slabGeometryModel;
            latticeGirderArrangementStrategyModel.LatticeGirder = latticeGirderTypeModel;
            // 560 equals the sum of the ring widths set below (225 + 150 + 150 + 35), so the four
            // rings together span ls_req exactly.
            latticeGirderArrangementStrategyModel.ls_req = 560;
            // The first entry, 1265, is split into two halves of 632.5 in entries 1 and 2; entry 3
            // seeds the per-distance list on the next line.
            latticeGirderArrangementStrategyModel.AsReq = new List<double> { 1265,1265d/2,1265d/2, 18.7838180859884};
            latticeGirderArrangementStrategyModel.AsReqUaDelta1cm = new List<double> { latticeGirderArrangementStrategyModel.AsReq[3]};
            // Start at 35 and step by 10 while the next step stays below 0.75 * d = 150. The steps
            // land on 45, 55, …, 145, so 11 values are appended and the list ends with 12 entries.
            // The distance > 0 guard stops the loop at once if the start is not positive.
            double currentDistance = 10 + 25;
            while (currentDistance>0 &&  currentDistance +10< 0.75 * slabGeometryModel.d)
            {
                currentDistance += 10;
                // Each added value is half of AsReq[0] scaled by distance over 150: at 45 it is
                // 632.5 * 45 / 150 = 189.75, and at 145 it is about 611.42.
                latticeGirderArrangementStrategyModel.AsReqUaDelta1cm.Add((latticeGirderArrangementStrategyModel.AsReq[0]/2) * currentDistance / (0.75 * slabGeometryModel.d));
            }
            // Four ring widths, so the calculation returns four AsProv values and the loop at the
            // end draws four rings.
            latticeGirderArrangementStrategyModel.CircularRingWidths = new List<double> { 225, 150, 150, 35 };
            var latticeGirderArrangementCollection = new List<ILatticeGirderArrangement>();
            var latticeGirderArrangement = new LatticeGirderArrangement();
            latticeGirderArrangementCollection.Add(latticeGirderArrangement);
            List<ILatticeGirder> latticeGirders;
            // The chained assignment makes the arrangement and the local variable share one list
            // instance, so every girder added below also appears in the arrangement that the SVG
            // helper draws.
            latticeGirderArrangement.LatticeGirders = latticeGirders = new List<ILatticeGirder>();
            // The girders come in pairs at x = ±20 pointing outward, (1, 0) on the right and (-1,
            // 0) on the left. Going from y = 670.00001 inward through 565, 415, 265 and 165, the
            // third argument runs 400, 800, 400, 1000, 600, and the second argument is 210
            // throughout.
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
            // Only the pair on the axis y = 0 sits at x = ±125, with a third argument of 800 and
            // the final flag true; all other 20 girders pass false.
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(125, 0), new Vector2D(1, 0), 800, 210,true));
            latticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-125, 0), new Vector2D(-1, 0), 800, 210, true));
            // The lower half mirrors the upper half row for row, so the layout is symmetric about
            // both axes.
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


            // The calculation receives only the column model, the ring widths and the raw girder
            // list; the slab, AsReq and ls_req values are not part of its input.
            ReinforcementCalculation reinforcementCalculation = new ReinforcementCalculation(
                columnGeometryModel,
                latticeGirderArrangementStrategyModel.CircularRingWidths,
                latticeGirders
                );
            // One value per ring, in the order of CircularRingWidths.
            var asProv = reinforcementCalculation.AsProv();
            Assert.AreEqual(4, asProv.Count);
            // The expected values are compared with an absolute tolerance of 0.0001, so small
            // floating-point differences in the calculation still pass.
            Assert.AreEqual(1839.47150213002, asProv[0], 0.0001);
            Assert.AreEqual(1586.89999256497, asProv[1], 0.0001);
            Assert.AreEqual(1208.0427282174, asProv[2], 0.0001);
            Assert.AreEqual(631.428773912615, asProv[3], 0.0001);
            // The drawing runs only after AsProv(), and it indexes the calculation's per-ring
            // sections and area collections with the same ring index. Both collections must
            // therefore hold at least asProv.Count entries.
            for (int ringIndex = 0; ringIndex < asProv.Count; ringIndex++)
            {
                // Rings are numbered from 1 for the drawing, hence ringIndex + 1.
                SVGHelper.CreateSVG(columnGeometryModel, slabGeometryModel, latticeGirderTypeModel, latticeGirderArrangement, latticeGirderArrangementStrategyModel.ls_req ,ringIndex + 1, reinforcementCalculation.SectionsForEachCircularRing[ringIndex], reinforcementCalculation.AsValuesForEachCircularRing[ringIndex]);
            }
        }

        /// <summary>
        /// Same inputs as the top case, but with the edge at the bottom. Because both tests assert
        /// identical values, this mirrored girder layout must yield the same ring areas for a top
        /// edge and a bottom edge.
        /// </summary>
        [TestMethod]
        [TestCategory("FDB II")]
        public void SectionTest_Case6Bottom()
        {
            IColumnGeometryModel columnGeometryModel = new ColumnGeometryModel();
            columnGeometryModel.GeoCase = 6;
            columnGeometryModel.a = 250;
            columnGeometryModel.a1 = 250;
            columnGeometryModel.b = 250;
            columnGeometryModel.b1 = 250;
            columnGeometryModel.c = 0;
            columnGeometryModel.e = 500;
            // The only input that differs from SectionTest_Case6Top.
            columnGeometryModel.PositionOfEdge = EPositionOfEdge.Bottom;

            ISlabGeometryModel slabGeometryModel = new SlabGeometryModel();
            slabGeometryModel.h = 250;
            slabGeometryModel.d = 200;
            slabGeometryModel.co = 20;
            slabGeometryModel.cu = 20;

            ILatticeGirderModel latticeGirderTypeModel = new LatticeGirderModel();
            latticeGirderTypeModel.Direction = ELatticeGirderDirection.Horizontal;
            latticeGirderTypeModel.JointParallelToFDB = false;
            latticeGirderTypeModel.JointPerpendicularToFDB = false;
            latticeGirderTypeModel.DistanceBesideColumn = 40;
            latticeGirderTypeModel.DistanceToFaceOfColumn = 0;
            latticeGirderTypeModel.DirectionOfLoad = EDirectionOfLoad.Compression;

            ILatticeGirderArrangementStrategyModel latticeGirderArrangementStrategyModel = new LatticeGirderArrangementStrategyModel();
            latticeGirderArrangementStrategyModel.Column = columnGeometryModel;
            latticeGirderArrangementStrategyModel.Slab = slabGeometryModel;
            latticeGirderArrangementStrategyModel.LatticeGirder = latticeGirderTypeModel;
            latticeGirderArrangementStrategyModel.ls_req = 560;
            latticeGirderArrangementStrategyModel.AsReq = new List<double> { 1265, 1265d / 2, 1265d / 2, 18.7838180859884 };
            latticeGirderArrangementStrategyModel.AsReqUaDelta1cm = new List<double> { latticeGirderArrangementStrategyModel.AsReq[3] };
            // Same distance loop as above: 11 steps from 45 to 145, each adding 632.5 * distance /
            // 150.
            double currentDistance = 10 + 25;
            while (currentDistance > 0 && currentDistance + 10 < 0.75 * slabGeometryModel.d)
            {
                currentDistance += 10;
                latticeGirderArrangementStrategyModel.AsReqUaDelta1cm.Add((latticeGirderArrangementStrategyModel.AsReq[0] / 2) * currentDistance / (0.75 * slabGeometryModel.d));
            }
            latticeGirderArrangementStrategyModel.CircularRingWidths = new List<double> { 225, 150, 150, 35 };
            var latticeGirderArrangementCollection = new List<ILatticeGirderArrangement>();
            var latticeGirderArrangement = new LatticeGirderArrangement();
            latticeGirderArrangementCollection.Add(latticeGirderArrangement);
            List<ILatticeGirder> latticeGirders;
            latticeGirderArrangement.LatticeGirders = latticeGirders = new List<ILatticeGirder>();
            // Identical girder layout to the top case, with pairs at x = ±20 and the flagged pair
            // at x = ±125 on y = 0.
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


            // Again only the column, the ring widths and the girders reach the calculation, so the
            // edge position is the sole difference it sees.
            ReinforcementCalculation reinforcementCalculation = new ReinforcementCalculation(
                columnGeometryModel,
                latticeGirderArrangementStrategyModel.CircularRingWidths,
                latticeGirders
                );
            var asProv = reinforcementCalculation.AsProv();
            Assert.AreEqual(4, asProv.Count);
            // Same four expected values as the top case, to the same tolerance.
            Assert.AreEqual(1839.47150213002, asProv[0], 0.0001);
            Assert.AreEqual(1586.89999256497, asProv[1], 0.0001);
            Assert.AreEqual(1208.0427282174, asProv[2], 0.0001);
            Assert.AreEqual(631.428773912615, asProv[3], 0.0001);
            // One drawing per ring, as in the top case; the bottom-edge column model is what
            // changes the picture.
            for (int ringIndex = 0; ringIndex < asProv.Count; ringIndex++)
            {
                SVGHelper.CreateSVG(columnGeometryModel, slabGeometryModel, latticeGirderTypeModel, latticeGirderArrangement, latticeGirderArrangementStrategyModel.ls_req, ringIndex + 1, reinforcementCalculation.SectionsForEachCircularRing[ringIndex], reinforcementCalculation.AsValuesForEachCircularRing[ringIndex]);
            }
        }

        /// <summary>
        /// Case 7 with a corner formed by a top and a left edge, using the same slab, girder type,
        /// ring widths and girder layout as case 6.
        /// </summary>
        [TestMethod]
        [TestCategory("FDB II")]
        public void SectionTest_Case7TopLeft()
        {
            IColumnGeometryModel columnGeometryModel = new ColumnGeometryModel();
            columnGeometryModel.GeoCase = 7;
            columnGeometryModel.a = 250;
            columnGeometryModel.a1 = 250;
            columnGeometryModel.b = 250;
            columnGeometryModel.b1 = 250;
            // Unlike case 6, c is non-zero here, alongside the same 250 dimensions and e of 500.
            columnGeometryModel.c = 700;
            columnGeometryModel.e = 500;
            // Two edge positions are combined with bitwise OR, so EPositionOfEdge is used as a
            // flags value holding both Top and Left.
            columnGeometryModel.PositionOfEdge = EPositionOfEdge.Top | EPositionOfEdge.Left;

            ISlabGeometryModel slabGeometryModel = new SlabGeometryModel();
            slabGeometryModel.h = 250;
            slabGeometryModel.d = 200;
            slabGeometryModel.co = 20;
            slabGeometryModel.cu = 20;

            ILatticeGirderModel latticeGirderTypeModel = new LatticeGirderModel();
            latticeGirderTypeModel.Direction = ELatticeGirderDirection.Horizontal;
            latticeGirderTypeModel.JointParallelToFDB = false;
            latticeGirderTypeModel.JointPerpendicularToFDB = false;
            latticeGirderTypeModel.DistanceBesideColumn = 40;
            latticeGirderTypeModel.DistanceToFaceOfColumn = 0;
            latticeGirderTypeModel.DirectionOfLoad = EDirectionOfLoad.Compression;

            ILatticeGirderArrangementStrategyModel latticeGirderArrangementStrategyModel = new LatticeGirderArrangementStrategyModel();
            latticeGirderArrangementStrategyModel.Column = columnGeometryModel;
            latticeGirderArrangementStrategyModel.Slab = slabGeometryModel;
            latticeGirderArrangementStrategyModel.LatticeGirder = latticeGirderTypeModel;
            latticeGirderArrangementStrategyModel.ls_req = 560;
            latticeGirderArrangementStrategyModel.AsReq = new List<double> { 1265, 1265d / 2, 1265d / 2, 18.7838180859884 };
            latticeGirderArrangementStrategyModel.AsReqUaDelta1cm = new List<double> { latticeGirderArrangementStrategyModel.AsReq[3] };
            double currentDistance = 10 + 25;
            // The same loop as in the case 6 tests, bounded by 0.75 * d = 150 and appending 11
            // values.
            while (currentDistance > 0 && currentDistance + 10 < 0.75 * slabGeometryModel.d)
            {
                currentDistance += 10;
                latticeGirderArrangementStrategyModel.AsReqUaDelta1cm.Add((latticeGirderArrangementStrategyModel.AsReq[0] / 2) * currentDistance / (0.75 * slabGeometryModel.d));
            }
            latticeGirderArrangementStrategyModel.CircularRingWidths = new List<double> { 225, 150, 150, 35 };
            var latticeGirderArrangementCollection = new List<ILatticeGirderArrangement>();
            var latticeGirderArrangement = new LatticeGirderArrangement();
            latticeGirderArrangementCollection.Add(latticeGirderArrangement);
            List<ILatticeGirder> latticeGirders;
            latticeGirderArrangement.LatticeGirders = latticeGirders = new List<ILatticeGirder>();
            // The girder list is identical to the case 6 tests, so the lower expected areas come
            // only from the column inputs: GeoCase, c and the corner edge flags.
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


            // Constructed exactly as in the case 6 tests, from the column, the widths and the
            // girders.
            ReinforcementCalculation reinforcementCalculation = new ReinforcementCalculation(
                columnGeometryModel,
                latticeGirderArrangementStrategyModel.CircularRingWidths,
                latticeGirders
                );
            var asProv = reinforcementCalculation.AsProv();
            Assert.AreEqual(4, asProv.Count);
            // Every ring expects less than in case 6: 1235.45 against 1839.47 in the first ring,
            // down to 378.86 against 631.43 in the fourth.
            Assert.AreEqual(1235.45013802132, asProv[0], 0.0001);
            Assert.AreEqual(1109.16438323879, asProv[1], 0.0001);
            Assert.AreEqual(856.592873673747, asProv[2], 0.0001);
            Assert.AreEqual(378.857264347569, asProv[3], 0.0001);
            // One drawing per ring, as before, numbered 1 to 4.
            for (int ringIndex = 0; ringIndex < asProv.Count; ringIndex++)
            {
                SVGHelper.CreateSVG(columnGeometryModel, slabGeometryModel, latticeGirderTypeModel, latticeGirderArrangement, latticeGirderArrangementStrategyModel.ls_req, ringIndex + 1, reinforcementCalculation.SectionsForEachCircularRing[ringIndex], reinforcementCalculation.AsValuesForEachCircularRing[ringIndex]);
            }
        }
    }
}
