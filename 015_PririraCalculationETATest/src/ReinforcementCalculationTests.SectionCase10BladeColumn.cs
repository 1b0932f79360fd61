/*
 * Two unit tests for the case-10 blade column reinforcement calculation. Each one builds column,
 * slab and lattice-girder settings, lays out 22 FDB II girders symmetric about both axes, and
 * passes the column, ring widths and girders to ReinforcementCalculation. It then checks the four
 * provided areas from AsProv and writes one SVG per circular ring. The second test swaps the
 * column's a and b sides and turns every girder by 90 about the origin. It expects exactly the
 * same four values, so the result must not depend on which way the blade column is laid out.
 * Neither test shares state with the other.
 */
using Microsoft.VisualStudio.TestTools.UnitTesting;
using System;
using System.Collections.Generic;
using System.Linq;
using Pririra.Contracts;
using Pririra.Calculation.Contracts;
using Pririra.GraphicSVG;
using ProFi.Contracts;

namespace Pririra.Calculation.ETA.Test
{
    public partial class ReinforcementCalculationTests
    {
        #region Test Lattice Girders FDB 2

        /// <summary>
        /// Blade column longer in a (750) than in b (250), with horizontal girders running along
        /// the long side.
        /// </summary>
        [TestMethod, TestCategory("FDB II")]
        public void SectionTest_Case10_BladeColumnAgtB()
        {
            var column = new ColumnGeometryModel();
            column.GeoCase = 10;
            column.a = 750;
            column.a1 = 500;
            column.b = 250;
            column.b1 = 250;
            // Integer division: 0 / 2 is 0, so c ends up the same as in the second test, which
            // sets it to 0 directly.
            column.c = 0 / 2;
            column.e = 0;
            column.PositionOfEdge = EPositionOfEdge.None;

            // Slab depth h = 250 with effective depth d = 200; d also sets the 0.75 * d = 150
            // limit of the 1 cm demand loop below.
            var slab = new SlabGeometryModel();
            slab.h = 250;
            slab.d = 200;
            slab.co = 20;
            slab.cu = 20;

            var latticeGirder = new LatticeGirderModel();
            latticeGirder.Direction = ELatticeGirderDirection.Horizontal; //spalte und Feld
            latticeGirder.JointParallelToFDB = false; //länge der Gitterträger wird anders berechnet...
            latticeGirder.JointPerpendicularToFDB = false;
            latticeGirder.DistanceBesideColumn = 40;
            latticeGirder.DistanceToFaceOfColumn = 0; 
            latticeGirder.DirectionOfLoad = EDirectionOfLoad.Compression;

            var arrangementModel = new LatticeGirderArrangementStrategyModel();
            arrangementModel.Column = column;
            arrangementModel.Slab = slab;
            arrangementModel.LatticeGirder = latticeGirder;
            
            // 560 equals the sum of the ring widths set below (225 + 150 + 150 + 35).
            arrangementModel.ls_req = 560; //for each item

            // The 2d divisor forces floating division, so the middle entries are 632.5; an integer
            // 1265 / 2 would give 632.
            arrangementModel.AsReq = new List<double> { 1265, 1265/2d, 1265/2d, 18.7838180859884 }; 
            //check each section at least for AsReq/2 anyway for pure destribution

            //option test all demands at 1cm steps
            arrangementModel.AsReqUaDelta1cm = new List<double> { 18.7838180859884 };
            // Trace: with d = 200 the bound is 150, so x runs 45, 55, … 145 (11 steps) and stops
            // when 145 + 10 = 155 fails. Each step adds 632.5 * x / 150, e.g. 189.75 for x = 45,
            // so the list ends with 12 entries.
            double x = 35d; //start by the next lattice girder (r = 35)
            while (x > 0 && x + 10 < 0.75 * slab.d)
            {
                x += 10;
                arrangementModel.AsReqUaDelta1cm.Add(arrangementModel.AsReq[0] / 2 * x / (0.75 * slab.d));
            }

            // Four ring widths, one per entry of AsReq; the assertion below expects AsProv to
            // return that same count of 4.
            arrangementModel.CircularRingWidths = new List<double>() { 225 , 150, 150, 35 };//beginning by userwidth to middle of col

            // latwork wraps the arrangement in a list but is not read again in this test; the
            // calculation takes latprim.LatticeGirders directly.
            var latprim = new LatticeGirderArrangement();
            var latwork = new List<ILatticeGirderArrangement>() { latprim };
            latprim.LatticeGirders = new List<ILatticeGirder>();
            // Each pair sits at x = ±20 with direction ±1 along x, so the two girders of a row
            // point away from each other. The rows repeat mirrored at negative y further down,
            // with lengths 400, 800, 400, 1000 and 600 from the outer row inward.
            latprim.LatticeGirders.Add(new LatticeGirderFDBII(new SellaVia.Math.Vector2D(20, 670.00001), new  SellaVia.Math.Vector2D(1, 0), 400, 210));
            latprim.LatticeGirders.Add(new LatticeGirderFDBII(new SellaVia.Math.Vector2D(-20, 670.00001), new SellaVia.Math.Vector2D(-1, 0), 400, 210));

            latprim.LatticeGirders.Add(new LatticeGirderFDBII(new SellaVia.Math.Vector2D(20, 250 + 300 + 15), new  SellaVia.Math.Vector2D(1, 0), 800, 210));
            latprim.LatticeGirders.Add(new LatticeGirderFDBII(new SellaVia.Math.Vector2D(-20, 250 + 300 + 15), new SellaVia.Math.Vector2D(-1, 0), 800, 210));

            latprim.LatticeGirders.Add(new LatticeGirderFDBII(new SellaVia.Math.Vector2D(20, 250 + 150 + 15), new  SellaVia.Math.Vector2D(1, 0), 400, 210));
            latprim.LatticeGirders.Add(new LatticeGirderFDBII(new SellaVia.Math.Vector2D(-20, 250 + 150 + 15), new SellaVia.Math.Vector2D(-1, 0), 400, 210));

            latprim.LatticeGirders.Add(new LatticeGirderFDBII(new SellaVia.Math.Vector2D(20, 15 + 150 + 100), new  SellaVia.Math.Vector2D(1, 0), 1000, 210));
            latprim.LatticeGirders.Add(new LatticeGirderFDBII(new SellaVia.Math.Vector2D(-20, 15 + 150 + 100), new SellaVia.Math.Vector2D(-1, 0), 1000, 210));

            latprim.LatticeGirders.Add(new LatticeGirderFDBII(new SellaVia.Math.Vector2D(20, 15 + 150), new  SellaVia.Math.Vector2D(1, 0), 600, 210));
            latprim.LatticeGirders.Add(new LatticeGirderFDBII(new SellaVia.Math.Vector2D(-20, 15 + 150), new SellaVia.Math.Vector2D(-1, 0), 600, 210));

            //x
            latprim.LatticeGirders.Add(new LatticeGirderFDBII(new SellaVia.Math.Vector2D(125, 0), new  SellaVia.Math.Vector2D(1, 0), 800, 210, true));
            // This girder and the one above lie on the y = 0 axis at x = ±125, are 800 long and
            // are the only ones passed the extra true argument.
            latprim.LatticeGirders.Add(new LatticeGirderFDBII(new SellaVia.Math.Vector2D(-125, 0), new SellaVia.Math.Vector2D(-1, 0), 800, 210, true));

            latprim.LatticeGirders.Add(new LatticeGirderFDBII(new SellaVia.Math.Vector2D(20, -(15 + 150)), new  SellaVia.Math.Vector2D(1, 0), 600, 210));
            latprim.LatticeGirders.Add(new LatticeGirderFDBII(new SellaVia.Math.Vector2D(-20, -(15 + 150)), new SellaVia.Math.Vector2D(-1, 0), 600, 210));

            latprim.LatticeGirders.Add(new LatticeGirderFDBII(new SellaVia.Math.Vector2D(20, -(15 + 150 + 100)), new  SellaVia.Math.Vector2D(1, 0), 1000, 210));
            latprim.LatticeGirders.Add(new LatticeGirderFDBII(new SellaVia.Math.Vector2D(-20, -(15 + 150 + 100)), new SellaVia.Math.Vector2D(-1, 0), 1000, 210));

            latprim.LatticeGirders.Add(new LatticeGirderFDBII(new SellaVia.Math.Vector2D(20, -(250 + 150 + 15)), new  SellaVia.Math.Vector2D(1, 0), 400, 210));
            latprim.LatticeGirders.Add(new LatticeGirderFDBII(new SellaVia.Math.Vector2D(-20, -(250 + 150 + 15)), new SellaVia.Math.Vector2D(-1, 0), 400, 210));

            latprim.LatticeGirders.Add(new LatticeGirderFDBII(new SellaVia.Math.Vector2D(20, -(250 + 300 + 15)), new  SellaVia.Math.Vector2D(1, 0), 800, 210));
            latprim.LatticeGirders.Add(new LatticeGirderFDBII(new SellaVia.Math.Vector2D(-20, -(250 + 300 + 15)), new SellaVia.Math.Vector2D(-1, 0), 800, 210));

            latprim.LatticeGirders.Add(new LatticeGirderFDBII(new SellaVia.Math.Vector2D(20, -670.00001), new  SellaVia.Math.Vector2D(1, 0), 400, 210));
            latprim.LatticeGirders.Add(new LatticeGirderFDBII(new SellaVia.Math.Vector2D(-20, -670.00001), new SellaVia.Math.Vector2D(-1, 0), 400, 210));

            // The calculation receives only the column, the ring widths and the girder list; the
            // slab, girder settings and AsReq lists are not passed to it.
            ReinforcementCalculation calculation = new ReinforcementCalculation(column, arrangementModel.CircularRingWidths, latprim.LatticeGirders);

            var asProv = calculation.AsProv();
            // One provided area per ring, in the same order as CircularRingWidths.
            Assert.AreEqual(4, asProv.Count);
            // Each expected value is checked to within 0.0001, so small changes in the geometry
            // handling will fail these asserts.
            Assert.AreEqual(2470.90027604263, asProv[0], 0.0001);
            Assert.AreEqual(1460.61423778245, asProv[1], 0.0001);
            Assert.AreEqual(1713.18574734749, asProv[2], 0.0001);
            Assert.AreEqual(505.143019130092, asProv[3], 0.0001);

            // One drawing per ring. The ring number passed is i + 1, so it starts at 1. The
            // section and As lists are indexed by i and must hold at least asProv.Count entries.
            for (int i = 0; i < asProv.Count; i++)
            {
                SVGHelper.CreateSVG(column, slab, latticeGirder, latprim, arrangementModel.ls_req, i + 1, calculation.SectionsForEachCircularRing[i], calculation.AsValuesForEachCircularRing[i]);
            }
        }

        /// <summary>
        /// Walks the indices of asProv but its loop body performs no action.
        /// </summary>
        void AsValueHelper(IList<double> asProv)
        {
            
            for (int i = 0; i < asProv.Count; i++)
            {
                
            }
        }

        /// <summary>
        /// Same layout as the A-greater-than-B test with a and b swapped, Vertical direction and
        /// every girder rotated. It asserts the very same four values, so turning column and
        /// girders together must leave the provided areas unchanged.
        /// </summary>
        [TestMethod, TestCategory("FDB II")]
        public void SectionTest_Case10_BladeColumnBgtA()
        {
            var column = new ColumnGeometryModel();
            column.GeoCase = 10;
            column.a = 250;
            column.a1 = 250;
            column.b = 750;
            column.b1 = 500;
            column.c = 0;
            column.e = 0;
            column.PositionOfEdge = EPositionOfEdge.None;

            var slab = new SlabGeometryModel();
            slab.h = 250;
            slab.d = 200;
            slab.co = 20;
            slab.cu = 20;

            var latticeGirder = new LatticeGirderModel();
            // Vertical direction matches the long side now lying along b; the girder coordinates
            // below are still written horizontally and only rotated afterwards.
            latticeGirder.Direction = ELatticeGirderDirection.Vertical; //spalte und Feld
            latticeGirder.JointParallelToFDB = false; //länge der Gitterträger wird anders berechnet...
            latticeGirder.JointPerpendicularToFDB = false;
            latticeGirder.DistanceBesideColumn = 40;
            latticeGirder.DistanceToFaceOfColumn = 0;
            latticeGirder.DirectionOfLoad = EDirectionOfLoad.Compression;

            var arrangementModel = new LatticeGirderArrangementStrategyModel();
            arrangementModel.Column = column;
            arrangementModel.Slab = slab;
            arrangementModel.LatticeGirder = latticeGirder;

            arrangementModel.ls_req = 560; //for each item

            arrangementModel.AsReq = new List<double> { 1265, 1265 / 2d, 1265 / 2d, 18.7838180859884 };
            //check each section at least for AsReq/2 anyway for pure destribution

            //option test all demands at 1cm steps
            arrangementModel.AsReqUaDelta1cm = new List<double> { 18.7838180859884 };
            double x = 35d; //start by the next lattice girder (r = 35)
            while (x > 0 && x + 10 < 0.75 * slab.d)
            {
                x += 10;
                arrangementModel.AsReqUaDelta1cm.Add(arrangementModel.AsReq[0] / 2 * x / (0.75 * slab.d));
            }

            arrangementModel.CircularRingWidths = new List<double>() { 225, 150, 150, 35 };//beginning by userwidth to middle of col

            // The girder list is identical to the first test's before rotation: 22 girders in
            // symmetric pairs.
            var latprim = new LatticeGirderArrangement();
            var latwork = new List<ILatticeGirderArrangement>() { latprim };
            latprim.LatticeGirders = new List<ILatticeGirder>();
            latprim.LatticeGirders.Add(new LatticeGirderFDBII(new SellaVia.Math.Vector2D(20, 670.00001), new SellaVia.Math.Vector2D(1, 0), 400, 210));
            latprim.LatticeGirders.Add(new LatticeGirderFDBII(new SellaVia.Math.Vector2D(-20, 670.00001), new SellaVia.Math.Vector2D(-1, 0), 400, 210));

            latprim.LatticeGirders.Add(new LatticeGirderFDBII(new SellaVia.Math.Vector2D(20, 250 + 300 + 15), new SellaVia.Math.Vector2D(1, 0), 800, 210));
            latprim.LatticeGirders.Add(new LatticeGirderFDBII(new SellaVia.Math.Vector2D(-20, 250 + 300 + 15), new SellaVia.Math.Vector2D(-1, 0), 800, 210));

            latprim.LatticeGirders.Add(new LatticeGirderFDBII(new SellaVia.Math.Vector2D(20, 250 + 150 + 15), new SellaVia.Math.Vector2D(1, 0), 400, 210));
            latprim.LatticeGirders.Add(new LatticeGirderFDBII(new SellaVia.Math.Vector2D(-20, 250 + 150 + 15), new SellaVia.Math.Vector2D(-1, 0), 400, 210));

            latprim.LatticeGirders.Add(new LatticeGirderFDBII(new SellaVia.Math.Vector2D(20, 15 + 150 + 100), new SellaVia.Math.Vector2D(1, 0), 1000, 210));
            latprim.LatticeGirders.Add(new LatticeGirderFDBII(new SellaVia.Math.Vector2D(-20, 15 + 150 + 100), new SellaVia.Math.Vector2D(-1, 0), 1000, 210));

            latprim.LatticeGirders.Add(new LatticeGirderFDBII(new SellaVia.Math.Vector2D(20, 15 + 150), new SellaVia.Math.Vector2D(1, 0), 600, 210));
            latprim.LatticeGirders.Add(new LatticeGirderFDBII(new SellaVia.Math.Vector2D(-20, 15 + 150), new SellaVia.Math.Vector2D(-1, 0), 600, 210));

            //x
            latprim.LatticeGirders.Add(new LatticeGirderFDBII(new SellaVia.Math.Vector2D(125, 0), new SellaVia.Math.Vector2D(1, 0), 800, 210, true));
            latprim.LatticeGirders.Add(new LatticeGirderFDBII(new SellaVia.Math.Vector2D(-125, 0), new SellaVia.Math.Vector2D(-1, 0), 800, 210, true));

            latprim.LatticeGirders.Add(new LatticeGirderFDBII(new SellaVia.Math.Vector2D(20, -(15 + 150)), new SellaVia.Math.Vector2D(1, 0), 600, 210));
            latprim.LatticeGirders.Add(new LatticeGirderFDBII(new SellaVia.Math.Vector2D(-20, -(15 + 150)), new SellaVia.Math.Vector2D(-1, 0), 600, 210));

            latprim.LatticeGirders.Add(new LatticeGirderFDBII(new SellaVia.Math.Vector2D(20, -(15 + 150 + 100)), new SellaVia.Math.Vector2D(1, 0), 1000, 210));
            latprim.LatticeGirders.Add(new LatticeGirderFDBII(new SellaVia.Math.Vector2D(-20, -(15 + 150 + 100)), new SellaVia.Math.Vector2D(-1, 0), 1000, 210));

            latprim.LatticeGirders.Add(new LatticeGirderFDBII(new SellaVia.Math.Vector2D(20, -(250 + 150 + 15)), new SellaVia.Math.Vector2D(1, 0), 400, 210));
            latprim.LatticeGirders.Add(new LatticeGirderFDBII(new SellaVia.Math.Vector2D(-20, -(250 + 150 + 15)), new SellaVia.Math.Vector2D(-1, 0), 400, 210));

            latprim.LatticeGirders.Add(new LatticeGirderFDBII(new SellaVia.Math.Vector2D(20, -(250 + 300 + 15)), new SellaVia.Math.Vector2D(1, 0), 800, 210));
            latprim.LatticeGirders.Add(new LatticeGirderFDBII(new SellaVia.Math.Vector2D(-20, -(250 + 300 + 15)), new SellaVia.Math.Vector2D(-1, 0), 800, 210));

            latprim.LatticeGirders.Add(new LatticeGirderFDBII(new SellaVia.Math.Vector2D(20, -670.00001), new SellaVia.Math.Vector2D(1, 0), 400, 210));
            latprim.LatticeGirders.Add(new LatticeGirderFDBII(new SellaVia.Math.Vector2D(-20, -670.00001), new SellaVia.Math.Vector2D(-1, 0), 400, 210));

            // Centre built with the parameterless constructor; the girders are turned about it.
            var rotationCenter = new SellaVia.Math.Vector2D();

            // The cast is needed because RotateAt is called on LatticeGirderBase rather than
            // ILatticeGirder. Any girder of another type would throw InvalidCastException here.
            // Rotation must finish before the calculation is built so it sees the turned layout.
            foreach (var item in latprim.LatticeGirders)
            {
                ((LatticeGirderBase)item).RotateAt(90, rotationCenter);
            }

            // Built after the rotation loop, so the calculation uses the rotated girder positions
            // and directions.
            ReinforcementCalculation calculation = new ReinforcementCalculation(column, arrangementModel.CircularRingWidths, latprim.LatticeGirders);

            var asProv = calculation.AsProv();
            Assert.AreEqual(4, asProv.Count);
            // Identical to the first test's expected values within 0.0001, which checks that the
            // 90 rotation with swapped a and b changes no ring's provided area.
            Assert.AreEqual(2470.90027604263, asProv[0], 0.0001);
            Assert.AreEqual(1460.61423778245, asProv[1], 0.0001);
            Assert.AreEqual(1713.18574734749, asProv[2], 0.0001);
            Assert.AreEqual(505.143019130092, asProv[3], 0.0001);

            for (int i = 0; i < asProv.Count; i++)
            {
                // The SVG receives the rotated latprim, so these drawings show the vertical layout
                // with the same per-ring sections and As values.
                SVGHelper.CreateSVG(column, slab, latticeGirder, latprim, arrangementModel.ls_req, i + 1, calculation.SectionsForEachCircularRing[i], calculation.AsValuesForEachCircularRing[i]);
            }
        }
        #endregion
    }
}
