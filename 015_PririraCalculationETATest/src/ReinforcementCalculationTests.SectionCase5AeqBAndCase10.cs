/*
 * Runs ReinforcementCalculation on a fixed column, ring and lattice girder layout, then checks the
 * provided area it returns for each of four circular rings. Each test fills column, slab and
 * girder models and a strategy model. It also builds a list of required areas for widths that grow
 * in steps of 10 and the same 22 mirrored girders. Only the column model, the ring widths and the
 * girder list are passed to the calculation. AsProv is read once and its four entries are compared
 * with fixed values within 0.0001; the per-ring sections and area values are then written to SVG
 * files together with the slab, girder and strategy data. The tests differ in column size. The
 * last one also sets a Vertical direction flag and turns every girder by 90 degrees, and it
 * expects the same values as the test where a is the longer side.
 */
using System.Collections.Generic;
using SellaVia.Math;
using Pririra.Contracts;
using Pririra.Calculation.Contracts;
using Microsoft.VisualStudio.TestTools.UnitTesting;
using ProFi.Contracts;
using System;

namespace Pririra.Calculation.ETA.Test
{
    public partial class ReinforcementCalculationTests
    {
        /// <summary>
        /// Square 250 by 250 column. Its ring 3 value of 757.714528695138 recurs unchanged in the
        /// other two tests, and its ring 1 value reappears there as ring 2.
        /// </summary>
        [TestMethod]
        [TestCategory("FDB II")]
        public void SectionTest_Case5_AeqB()
        {
            // GeoCase is 10 here as in the other two tests, so only a, a1, b and b1 tell the
            // geometries apart; c and e are zero and no edge position is set.
            IColumnGeometryModel cg = new ColumnGeometryModel();
            cg.GeoCase = 10;
            cg.a = 250;
            cg.a1 = 250;
            cg.b = 250;
            cg.b1 = 250;
            cg.c = 0.0;
            cg.e = 0.0;
            cg.PositionOfEdge = EPositionOfEdge.None;
            ISlabGeometryModel sg = new SlabGeometryModel();
            // Of these slab values, the loop below reads only d = 200, which makes its limit 0.75
            // * d = 150.
            sg.h = 250; sg.d = 200.0; sg.co = 20.0; sg.cu = 20.0;
            ILatticeGirderModel lg = new LatticeGirderModel();
            lg.Direction = ELatticeGirderDirection.Horizontal;
            lg.JointParallelToFDB = false;
            lg.JointPerpendicularToFDB = false;
            // These girder model settings reach only the SVG output, because the calculation is
            // constructed without lg.
            lg.DistanceBesideColumn = 40;
            lg.DistanceToFaceOfColumn = 0;
            lg.DirectionOfLoad = EDirectionOfLoad.Compression;
            // The strategy model gathers column, slab and girder settings with required lengths
            // and areas; in this test only its ls_req is read again, when the SVGs are drawn.
            ILatticeGirderArrangementStrategyModel ls = new LatticeGirderArrangementStrategyModel();
            ls.Column = cg;
            ls.Slab = sg;
            ls.LatticeGirder = lg;
            // 560 equals the sum of the ring widths set below: 225 + 150 + 150 + 35.
            ls.ls_req = 560.0;
            // asReq[0] is twice each of the next two entries (1265 = 2 x 632.5), and the loop
            // below uses its half, 632.5; the last entry is the same number that starts
            // AsReqUaDelta1cm.
            List<double> asReq = new List<double>() { 1265.00, 632.50, 632.50, 18.78381808598840 }; //1265 2xd-strips,632.5 remainder
            ls.AsReq = asReq;
            ls.AsReqUaDelta1cm = new List<double>() { 18.78381808598840 };
            double tmpUaWidth = 35;
            // Trace with d = 200: the limit is 150 and the widths run 45, 55, ..., 145. The loop
            // stops when the next width, 155, would no longer be below the limit, so eleven values
            // are added after the first entry, twelve in total. A start at or below zero would
            // skip the loop entirely.
            while (tmpUaWidth > 0 && (tmpUaWidth + 10) < 0.75 * sg.d)
            {
                tmpUaWidth += 10;
                // Each added value scales half of asReq[0] linearly by width over 0.75 * d: for 45
                // it is 632.5 * 45 / 150 = 189.75, and for 145 it is about 611.42.
                ls.AsReqUaDelta1cm.Add(asReq[0] / 2 * tmpUaWidth / (0.75 * sg.d));
            }
            // The first width is 250 - 20 - 5 = 225, written with literals, so it does not follow
            // changes to sg or cg. Four widths give the four entries that AsProv is asserted to
            // return.
            List<double> circularRingWidths = new List<double>() { (250 - 20.0 - 5), 150.0, 150.0, 35.0 };
            ls.CircularRingWidths = circularRingWidths;
            // The arrangements list holds a single arrangement; its LatticeGirders is assigned
            // before any girder is added, and this arrangement is what the SVG call receives.
            List<ILatticeGirderArrangement> arrangements = new List<ILatticeGirderArrangement>();
            var arrangement = new LatticeGirderArrangement();
            arrangements.Add(arrangement);
            List<ILatticeGirder> vLatticeGirders = new List<ILatticeGirder>();
            arrangement.LatticeGirders = vLatticeGirders;
            // Twenty-two girders in mirrored pairs: each pair sits at x = +20 and x = -20 and
            // points away from the y axis. The rows from the outermost inward have lengths 400,
            // 800, 400, 1000, 600. The 210 argument is the same on every row.
            vLatticeGirders.Add(new LatticeGirderFDBII(new Vector2D(+20.0, +670.00001), new Vector2D(+1, 0), 400.0, 210.0, false));
            vLatticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20.0, +670.00001), new Vector2D(-1, 0), 400.0, 210.0, false));
            vLatticeGirders.Add(new LatticeGirderFDBII(new Vector2D(+20.0, +565.0), new Vector2D(+1, 0), 800.0, 210.0, false));
            vLatticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20.0, +565.0), new Vector2D(-1, 0), 800.0, 210.0, false));
            vLatticeGirders.Add(new LatticeGirderFDBII(new Vector2D(+20.0, +415.0), new Vector2D(+1, 0), 400.0, 210.0, false));
            vLatticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20.0, +415.0), new Vector2D(-1, 0), 400.0, 210.0, false));
            vLatticeGirders.Add(new LatticeGirderFDBII(new Vector2D(+20.0, +265.0), new Vector2D(+1, 0), 1000.0, 210.0, false));
            vLatticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20.0, +265.0), new Vector2D(-1, 0), 1000.0, 210.0, false));
            vLatticeGirders.Add(new LatticeGirderFDBII(new Vector2D(+20.0, +165.0), new Vector2D(+1, 0), 600.0, 210.0, false));
            vLatticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20.0, +165.0), new Vector2D(-1, 0), 600.0, 210.0, false));
            // The only pair on y = 0 starts at x = +/-125 rather than +/-20, and it is the only
            // pair whose last argument is true.
            vLatticeGirders.Add(new LatticeGirderFDBII(new Vector2D(+125.0, 0.0), new Vector2D(+1, 0), 800.0, 210.0, true));
            vLatticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-125.0, 0.0), new Vector2D(-1, 0), 800.0, 210.0, true));
            // The rows below y = 0 repeat the rows above with negated y, so the layout is
            // symmetric about both axes.
            vLatticeGirders.Add(new LatticeGirderFDBII(new Vector2D(+20.0, -165.0), new Vector2D(+1, 0), 600.0, 210.0, false));
            vLatticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20.0, -165.0), new Vector2D(-1, 0), 600.0, 210.0, false));
            vLatticeGirders.Add(new LatticeGirderFDBII(new Vector2D(+20.0, -265.0), new Vector2D(+1, 0), 1000.0, 210.0, false));
            vLatticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20.0, -265.0), new Vector2D(-1, 0), 1000.0, 210.0, false));
            vLatticeGirders.Add(new LatticeGirderFDBII(new Vector2D(+20.0, -415.0), new Vector2D(+1, 0), 400.0, 210.0, false));
            vLatticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20.0, -415.0), new Vector2D(-1, 0), 400.0, 210.0, false));
            vLatticeGirders.Add(new LatticeGirderFDBII(new Vector2D(+20.0, -565.0), new Vector2D(+1, 0), 800.0, 210.0, false));
            vLatticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20.0, -565.0), new Vector2D(-1, 0), 800.0, 210.0, false));
            vLatticeGirders.Add(new LatticeGirderFDBII(new Vector2D(+20.0, -670.00001), new Vector2D(+1, 0), 400.0, 210.0, false));
            vLatticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20.0, -670.00001), new Vector2D(-1, 0), 400.0, 210.0, false));
            // Act
            var calc = new ReinforcementCalculation(cg, circularRingWidths, vLatticeGirders);
            // AsProv is called before the per-ring section and value lists are indexed in the SVG
            // loop.
            var asProv = calc.AsProv();
            // Assert basis results
            Assert.AreEqual(4, asProv.Count);           // number of circular rings
            // The expected values carry fifteen digits but are compared with an absolute tolerance
            // of 0.0001, so only about four decimals decide the outcome.
            Assert.AreEqual(2470.900276042630000, asProv[0], 0.0001);
            Assert.AreEqual(2218.328766477590000, asProv[1], 0.0001);
            Assert.AreEqual(1713.185747347490000, asProv[2], 0.0001);
            // The leading zero is only padding; the value is 757.714528695138, the same in all
            // three tests.
            Assert.AreEqual(0757.714528695138000, asProv[3], 0.0001);
            // Create SVGs for all stages.
            for (int iCircularRing = 0; iCircularRing < asProv.Count; iCircularRing++)
                SVGHelper.CreateSVG(cg, sg, lg, arrangement,
                    ls.ls_req, iCircularRing + 1, calc.SectionsForEachCircularRing[iCircularRing], calc.AsValuesForEachCircularRing[iCircularRing]);
        }

        /// <summary>
        /// The column is twice as long in a (500) as in b (250), and the girders stay in their
        /// horizontal layout. Rings 0 to 2 expect new values while ring 3 keeps the square case's
        /// value.
        /// </summary>
        [TestMethod]
        [TestCategory("FDB II")]
        public void SectionTest_Case10_AgtB()
        {
            IColumnGeometryModel cg = new ColumnGeometryModel();
            cg.GeoCase = 10;
            // Only a and a1 differ from the square case. Slab, girder model, required areas, ring
            // widths and girder coordinates repeat it unchanged.
            cg.a = 500;
            cg.a1 = 500;
            cg.b = 250;
            cg.b1 = 250;
            cg.c = 0.0;
            cg.e = 0.0;
            cg.PositionOfEdge = EPositionOfEdge.None;
            ISlabGeometryModel sg = new SlabGeometryModel();
            sg.h = 250; sg.d = 200.0; sg.co = 20.0; sg.cu = 20.0;
            ILatticeGirderModel lg = new LatticeGirderModel();
            lg.Direction = ELatticeGirderDirection.Horizontal;
            lg.JointParallelToFDB = false;
            lg.JointPerpendicularToFDB = false;
            lg.DistanceBesideColumn = 40;
            lg.DistanceToFaceOfColumn = 0;
            lg.DirectionOfLoad = EDirectionOfLoad.Compression;
            ILatticeGirderArrangementStrategyModel ls = new LatticeGirderArrangementStrategyModel();
            ls.Column = cg;
            ls.Slab = sg;
            ls.LatticeGirder = lg;
            ls.ls_req = 560.0;
            // These are the same required areas as in the square case; the last entry only drops a
            // trailing zero.
            List<double> asReq = new List<double>() { 1265.00, 632.50, 632.50, 18.7838180859884 }; //1265 2xd-strips,632.5 remainder
            ls.AsReq = asReq;
            ls.AsReqUaDelta1cm = new List<double>() { 18.7838180859884 };
            double tmpUaWidth = 35;
            // This is the same loop as in the square case and yields twelve entries: 18.78...,
            // then 189.75 rising to about 611.42.
            while (tmpUaWidth > 0 && (tmpUaWidth + 10) < 0.75 * sg.d)
            {
                tmpUaWidth += 10;
                ls.AsReqUaDelta1cm.Add(asReq[0] / 2 * tmpUaWidth / (0.75 * sg.d));
            }
            List<double> circularRingWidths = new List<double>() { (250 - 20.0 - 5), 150.0, 150.0, 35.0 };
            ls.CircularRingWidths = circularRingWidths;
            List<ILatticeGirderArrangement> arrangements = new List<ILatticeGirderArrangement>();
            var arrangement = new LatticeGirderArrangement();
            arrangements.Add(arrangement);
            List<ILatticeGirder> vLatticeGirders = new List<ILatticeGirder>();
            arrangement.LatticeGirders = vLatticeGirders;
            // The girder coordinates are not scaled with a = 500; the list matches the one used
            // for the 250 column.
            vLatticeGirders.Add(new LatticeGirderFDBII(new Vector2D(+20.0, +670.00001), new Vector2D(+1, 0), 400.0, 210.0, false));
            vLatticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20.0, +670.00001), new Vector2D(-1, 0), 400.0, 210.0, false));
            vLatticeGirders.Add(new LatticeGirderFDBII(new Vector2D(+20.0, +565.0), new Vector2D(+1, 0), 800.0, 210.0, false));
            vLatticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20.0, +565.0), new Vector2D(-1, 0), 800.0, 210.0, false));
            vLatticeGirders.Add(new LatticeGirderFDBII(new Vector2D(+20.0, +415.0), new Vector2D(+1, 0), 400.0, 210.0, false));
            vLatticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20.0, +415.0), new Vector2D(-1, 0), 400.0, 210.0, false));
            vLatticeGirders.Add(new LatticeGirderFDBII(new Vector2D(+20.0, +265.0), new Vector2D(+1, 0), 1000.0, 210.0, false));
            vLatticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20.0, +265.0), new Vector2D(-1, 0), 1000.0, 210.0, false));
            vLatticeGirders.Add(new LatticeGirderFDBII(new Vector2D(+20.0, +165.0), new Vector2D(+1, 0), 600.0, 210.0, false));
            vLatticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20.0, +165.0), new Vector2D(-1, 0), 600.0, 210.0, false));
            vLatticeGirders.Add(new LatticeGirderFDBII(new Vector2D(+125.0, 0.0), new Vector2D(+1, 0), 800.0, 210.0, true));
            vLatticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-125.0, 0.0), new Vector2D(-1, 0), 800.0, 210.0, true));
            vLatticeGirders.Add(new LatticeGirderFDBII(new Vector2D(+20.0, -165.0), new Vector2D(+1, 0), 600.0, 210.0, false));
            vLatticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20.0, -165.0), new Vector2D(-1, 0), 600.0, 210.0, false));
            vLatticeGirders.Add(new LatticeGirderFDBII(new Vector2D(+20.0, -265.0), new Vector2D(+1, 0), 1000.0, 210.0, false));
            vLatticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20.0, -265.0), new Vector2D(-1, 0), 1000.0, 210.0, false));
            vLatticeGirders.Add(new LatticeGirderFDBII(new Vector2D(+20.0, -415.0), new Vector2D(+1, 0), 400.0, 210.0, false));
            vLatticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20.0, -415.0), new Vector2D(-1, 0), 400.0, 210.0, false));
            vLatticeGirders.Add(new LatticeGirderFDBII(new Vector2D(+20.0, -565.0), new Vector2D(+1, 0), 800.0, 210.0, false));
            vLatticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20.0, -565.0), new Vector2D(-1, 0), 800.0, 210.0, false));
            vLatticeGirders.Add(new LatticeGirderFDBII(new Vector2D(+20.0, -670.00001), new Vector2D(+1, 0), 400.0, 210.0, false));
            vLatticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20.0, -670.00001), new Vector2D(-1, 0), 400.0, 210.0, false));
            // Act
            var calc = new ReinforcementCalculation(cg, circularRingWidths, vLatticeGirders);
            var asProv = calc.AsProv();
            // Assert basis results
            Assert.AreEqual(4, asProv.Count);           // number of circular rings
            // Here ring 1 expects less than ring 2, whereas in the square case the values fall
            // with the ring index. The 2218.33 in ring 2 matches ring 1 of the square case.
            Assert.AreEqual(2976.04329517273000, asProv[0], 0.0001);
            Assert.AreEqual(1768.00056695532000, asProv[1], 0.0001);
            Assert.AreEqual(2218.32876647759000, asProv[2], 0.0001);
            Assert.AreEqual(0757.714528695138000, asProv[3], 0.0001);
            // Create SVGs for all stages.
            for (int iCircularRing = 0; iCircularRing < asProv.Count; iCircularRing++)
                SVGHelper.CreateSVG(cg, sg, lg, arrangement,
                    ls.ls_req, iCircularRing + 1, calc.SectionsForEachCircularRing[iCircularRing], calc.AsValuesForEachCircularRing[iCircularRing]);
        }
        /// <summary>
        /// Mirror of the a &gt; b case: b is 500 and a is 250, and the girder direction flag is
        /// Vertical. Every girder is rotated by 90 degrees before the calculation. The four
        /// expected values equal those of the a &gt; b test, so the swapped, rotated layout must
        /// give the same areas.
        /// </summary>
        [TestMethod]
        [TestCategory("FDB II")]
        public void SectionTest_Case10_BgtA()
        {
            IColumnGeometryModel cg = new ColumnGeometryModel();
            cg.GeoCase = 10;
            cg.a = 250;
            cg.a1 = 250;
            // b and b1 take the 500 that a and a1 had in the previous test.
            cg.b = 500;
            cg.b1 = 500;
            cg.c = 0.0;
            cg.e = 0.0;
            cg.PositionOfEdge = EPositionOfEdge.None;
            ISlabGeometryModel sg = new SlabGeometryModel();
            sg.h = 250; sg.d = 200.0; sg.co = 20.0; sg.cu = 20.0;
            ILatticeGirderModel lg = new LatticeGirderModel();
            // Vertical is set only in this test. The model still goes only to the SVG call, so it
            // is the rotation below that turns the girders seen by the calculation.
            lg.Direction = ELatticeGirderDirection.Vertical;
            lg.JointParallelToFDB = false;
            lg.JointPerpendicularToFDB = false;
            lg.DistanceBesideColumn = 40;
            lg.DistanceToFaceOfColumn = 0;
            lg.DirectionOfLoad = EDirectionOfLoad.Compression;
            ILatticeGirderArrangementStrategyModel ls = new LatticeGirderArrangementStrategyModel();
            ls.Column = cg;
            ls.Slab = sg;
            ls.LatticeGirder = lg;
            ls.ls_req = 560.0;
            List<double> asReq = new List<double>() { 1265.00, 632.50, 632.50, 18.7838180859884 }; //1265 2xd-strips,632.5 remainder
            ls.AsReq = asReq;
            ls.AsReqUaDelta1cm = new List<double>() { 18.7838180859884 };
            double tmpUaWidth = 35;
            while (tmpUaWidth > 0 && (tmpUaWidth + 10) < 0.75 * sg.d)
            {
                tmpUaWidth += 10;
                ls.AsReqUaDelta1cm.Add(asReq[0] / 2 * tmpUaWidth / (0.75 * sg.d));
            }
            List<double> circularRingWidths = new List<double>() { (250 - 20.0 - 5), 150.0, 150.0, 35.0 };
            ls.CircularRingWidths = circularRingWidths;
            List<ILatticeGirderArrangement> arrangements = new List<ILatticeGirderArrangement>();
            var arrangement = new LatticeGirderArrangement();
            arrangements.Add(arrangement);
            List<ILatticeGirder> vLatticeGirders = new List<ILatticeGirder>();
            arrangement.LatticeGirders = vLatticeGirders;
            // The girders are first built with the same horizontal coordinates as in the other
            // tests and are turned afterwards.
            vLatticeGirders.Add(new LatticeGirderFDBII(new Vector2D(+20.0, +670.00001), new Vector2D(+1, 0), 400.0, 210.0, false));
            vLatticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20.0, +670.00001), new Vector2D(-1, 0), 400.0, 210.0, false));
            vLatticeGirders.Add(new LatticeGirderFDBII(new Vector2D(+20.0, +565.0), new Vector2D(+1, 0), 800.0, 210.0, false));
            vLatticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20.0, +565.0), new Vector2D(-1, 0), 800.0, 210.0, false));
            vLatticeGirders.Add(new LatticeGirderFDBII(new Vector2D(+20.0, +415.0), new Vector2D(+1, 0), 400.0, 210.0, false));
            vLatticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20.0, +415.0), new Vector2D(-1, 0), 400.0, 210.0, false));
            vLatticeGirders.Add(new LatticeGirderFDBII(new Vector2D(+20.0, +265.0), new Vector2D(+1, 0), 1000.0, 210.0, false));
            vLatticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20.0, +265.0), new Vector2D(-1, 0), 1000.0, 210.0, false));
            vLatticeGirders.Add(new LatticeGirderFDBII(new Vector2D(+20.0, +165.0), new Vector2D(+1, 0), 600.0, 210.0, false));
            vLatticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20.0, +165.0), new Vector2D(-1, 0), 600.0, 210.0, false));
            vLatticeGirders.Add(new LatticeGirderFDBII(new Vector2D(+125.0, 0.0), new Vector2D(+1, 0), 800.0, 210.0, true));
            vLatticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-125.0, 0.0), new Vector2D(-1, 0), 800.0, 210.0, true));
            vLatticeGirders.Add(new LatticeGirderFDBII(new Vector2D(+20.0, -165.0), new Vector2D(+1, 0), 600.0, 210.0, false));
            vLatticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20.0, -165.0), new Vector2D(-1, 0), 600.0, 210.0, false));
            vLatticeGirders.Add(new LatticeGirderFDBII(new Vector2D(+20.0, -265.0), new Vector2D(+1, 0), 1000.0, 210.0, false));
            vLatticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20.0, -265.0), new Vector2D(-1, 0), 1000.0, 210.0, false));
            vLatticeGirders.Add(new LatticeGirderFDBII(new Vector2D(+20.0, -415.0), new Vector2D(+1, 0), 400.0, 210.0, false));
            vLatticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20.0, -415.0), new Vector2D(-1, 0), 400.0, 210.0, false));
            vLatticeGirders.Add(new LatticeGirderFDBII(new Vector2D(+20.0, -565.0), new Vector2D(+1, 0), 800.0, 210.0, false));
            vLatticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20.0, -565.0), new Vector2D(-1, 0), 800.0, 210.0, false));
            vLatticeGirders.Add(new LatticeGirderFDBII(new Vector2D(+20.0, -670.00001), new Vector2D(+1, 0), 400.0, 210.0, false));
            vLatticeGirders.Add(new LatticeGirderFDBII(new Vector2D(-20.0, -670.00001), new Vector2D(-1, 0), 400.0, 210.0, false));
            // Girders are perpendicular.
            var rotateCenter = new Vector2D();
            // The cast requires each girder to be a LatticeGirderBase, otherwise it throws
            // InvalidCastException. RotateAt is called on the girder objects held by the list
            // before the calculation is constructed from that list.
            foreach (var lg2 in vLatticeGirders) 
                ((LatticeGirderBase)lg2).RotateAt(90.0, rotateCenter);
            // Act
            var calc = new ReinforcementCalculation(cg, circularRingWidths, vLatticeGirders);
            var asProv = calc.AsProv();
            // Assert basis results
            Assert.AreEqual(4, asProv.Count);           // number of circular rings
            // These match the a > b expectations digit for digit, so a change that gives the two
            // orientations different results fails one of these two tests.
            Assert.AreEqual(2976.04329517273000, asProv[0], 0.0001);
            Assert.AreEqual(1768.00056695532000, asProv[1], 0.0001);
            Assert.AreEqual(2218.32876647759000, asProv[2], 0.0001);
            // Ring 3 again expects 757.714528695138, unchanged across all three column shapes.
            Assert.AreEqual(0757.714528695138000, asProv[3], 0.0001);
            // Create SVGs for all stages.
            for (int iCircularRing = 0; iCircularRing < asProv.Count; iCircularRing++)
                SVGHelper.CreateSVG(cg, sg, lg, arrangement,
                    ls.ls_req, iCircularRing + 1, calc.SectionsForEachCircularRing[iCircularRing], calc.AsValuesForEachCircularRing[iCircularRing]);
        }


    }
}
