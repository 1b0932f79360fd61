/*
 * Checks the values returned by ReinforcementCalculation.AsProv for GeoCase 4, 5 and 6, comparing
 * each of the four returned values with a fixed expectation within 0.0001. Every test sets up the
 * same four ring widths and the same mirrored layout of 22 lattice girders, and varies only
 * GeoCase, c, e and PositionOfEdge. Case 4 and Case 6 call AsProv again on the same instance after
 * changing only PositionOfEdge, and expect identical results. Case 5 also checks that the section
 * areas grouped per circular ring add up to the annulus areas between circles of radius a/2 plus
 * the running sum of ring widths.
 */
using Pririra.Calculation.Contracts;
using SellaVia.Math;
using Pririra.Contracts;
using Microsoft.VisualStudio.TestTools.UnitTesting;
using System;
using System.Collections.Generic;
using System.Linq;

namespace Pririra.Calculation.ETA.Test
{
    public partial class ReinforcementCalculationTests
    {
        /// <summary>
        /// GeoCase 4 with c = 500 and e = 300, run for all four corner combinations of
        /// PositionOfEdge.
        /// </summary>
        [TestMethod]
        [TestCategory("FDB II")]
        public void TestMethod_As_Case4_No1()
        {
            // s. Kapitel 4.2.4 Tabelle 31

            var fdb = new ReinforcementCalculation { GeoCase = 4, a = 250 };
            // a1 and b1 copy a and b, so all four dimensions are 250.
            fdb.a1 = fdb.a;
            fdb.b = 250;
            fdb.b1 = fdb.b;
            fdb.c = 500;
            fdb.e = 300;

            fdb.PositionOfEdge = EPositionOfEdge.Bottom | EPositionOfEdge.Right;

            var rings = new List<double> { 225, 150, 150, 35 };
            // Guards the fixture: the widths must add up to 560. In Case 5 this puts the outermost
            // radius at 125 + 560 = 685, and editing one width without the others would shift
            // every expected value.
            Assert.AreEqual(560, rings.Sum(), 0.0001);
            fdb.CircularRingWidths = rings;

            var list = new List<ILatticeGirder>();
            fdb.LatticeGirders = list;

            // Girders come in mirrored pairs at x = +20 and x = -20, each with its direction
            // pointing away from the y-axis. The y values are written as doubled halves, so 2 *
            // 337.5 = 675. The third argument changes by row (400, 800, 400, 1000, 600 going
            // inward), and the fourth is 210 for every girder.
            list.Add(new LatticeGirderFDBII(new Vector2D(20, 2 * 337.5), new Vector2D(1, 0), 400, 210, false));
            list.Add(new LatticeGirderFDBII(new Vector2D(-20, 2 * 337.5), new Vector2D(-1, 0), 400, 210, false));

            list.Add(new LatticeGirderFDBII(new Vector2D(20, 2 * 282.5), new Vector2D(1, 0), 800, 210, false));
            list.Add(new LatticeGirderFDBII(new Vector2D(-20, 2 * 282.5), new Vector2D(-1, 0), 800, 210, false));

            list.Add(new LatticeGirderFDBII(new Vector2D(20, 2 * 207.5), new Vector2D(1, 0), 400, 210, false));
            list.Add(new LatticeGirderFDBII(new Vector2D(-20, 2 * 207.5), new Vector2D(-1, 0), 400, 210, false));

            list.Add(new LatticeGirderFDBII(new Vector2D(20, 2 * 132.5), new Vector2D(1, 0), 1000, 210, false));
            list.Add(new LatticeGirderFDBII(new Vector2D(-20, 2 * 132.5), new Vector2D(-1, 0), 1000, 210, false));

            list.Add(new LatticeGirderFDBII(new Vector2D(20, 2 * 82.5), new Vector2D(1, 0), 600, 210, false));
            list.Add(new LatticeGirderFDBII(new Vector2D(-20, 2 * 82.5), new Vector2D(-1, 0), 600, 210, false));

            // The centre pair sits at x = ±125, which equals a / 2, the same base radius that the
            // Case 5 ring check uses. These are the only two girders constructed with true as the
            // last argument.
            list.Add(new LatticeGirderFDBII(new Vector2D(125, 0), new Vector2D(1, 0), 800, 210, true));
            list.Add(new LatticeGirderFDBII(new Vector2D(-125, 0), new Vector2D(-1, 0), 800, 210, true));

            // The lower half repeats the upper rows at negative y with the same arguments, so the
            // layout is symmetric about both axes.
            list.Add(new LatticeGirderFDBII(new Vector2D(20, -2 * 82.5), new Vector2D(1, 0), 600, 210, false));
            list.Add(new LatticeGirderFDBII(new Vector2D(-20, -2 * 82.5), new Vector2D(-1, 0), 600, 210, false));

            list.Add(new LatticeGirderFDBII(new Vector2D(20, -2 * 132.5), new Vector2D(1, 0), 1000, 210, false));
            list.Add(new LatticeGirderFDBII(new Vector2D(-20, -2 * 132.5), new Vector2D(-1, 0), 1000, 210, false));

            list.Add(new LatticeGirderFDBII(new Vector2D(20, -2 * 207.5), new Vector2D(1, 0), 400, 210, false));
            list.Add(new LatticeGirderFDBII(new Vector2D(-20, -2 * 207.5), new Vector2D(-1, 0), 400, 210, false));

            list.Add(new LatticeGirderFDBII(new Vector2D(20, -2 * 282.5), new Vector2D(1, 0), 800, 210, false));
            list.Add(new LatticeGirderFDBII(new Vector2D(-20, -2 * 282.5), new Vector2D(-1, 0), 800, 210, false));

            list.Add(new LatticeGirderFDBII(new Vector2D(20, -2 * 337.5), new Vector2D(1, 0), 400, 210, false));
            list.Add(new LatticeGirderFDBII(new Vector2D(-20, -2 * 337.5), new Vector2D(-1, 0), 400, 210, false));

            // AsProv is expected to return four values, as many as there are ring widths, and they
            // decrease from the innermost entry to the outermost.
            var prov = fdb.AsProv();
            Assert.AreEqual(4, prov.Count);
            Assert.AreEqual(1361.73589280384, prov[0], 0.0001);
            // In Case 4 the second and third entries are expected to be equal.
            Assert.AreEqual(1109.16438323879, prov[1], 0.0001);
            Assert.AreEqual(1109.16438323879, prov[2], 0.0001);
            Assert.AreEqual(378.857264347569, prov[3], 0.0001);

            // Only the edge position changes before the repeated call. The expected numbers are
            // the same for every corner combination, which is consistent with the girder layout
            // being symmetric about both axes.
            fdb.PositionOfEdge = EPositionOfEdge.Bottom | EPositionOfEdge.Left;
            prov = fdb.AsProv();
            Assert.AreEqual(4, prov.Count);
            Assert.AreEqual(1361.73589280384, prov[0], 0.0001);
            Assert.AreEqual(1109.16438323879, prov[1], 0.0001);
            Assert.AreEqual(1109.16438323879, prov[2], 0.0001);
            Assert.AreEqual(378.857264347569, prov[3], 0.0001);

            // Top and right edges; the expected values are the same as for the two bottom
            // combinations.
            fdb.PositionOfEdge = EPositionOfEdge.Top | EPositionOfEdge.Right;
            prov = fdb.AsProv();
            Assert.AreEqual(1361.73589280384, prov[0], 0.0001);
            Assert.AreEqual(1109.16438323879, prov[1], 0.0001);
            Assert.AreEqual(1109.16438323879, prov[2], 0.0001);
            Assert.AreEqual(378.857264347569, prov[3], 0.0001);

            // The last corner combination closes the set of four, again with the same
            // expectations.
            fdb.PositionOfEdge = EPositionOfEdge.Top | EPositionOfEdge.Left;
            prov = fdb.AsProv();
            Assert.AreEqual(4, prov.Count);
            Assert.AreEqual(1361.73589280384, prov[0], 0.0001);
            Assert.AreEqual(1109.16438323879, prov[1], 0.0001);
            Assert.AreEqual(1109.16438323879, prov[2], 0.0001);
            Assert.AreEqual(378.857264347569, prov[3], 0.0001);
        }

        /// <summary>
        /// GeoCase 5 runs once with no edge flag, then checks the ring-section areas as well as the
        /// AsProv values.
        /// </summary>
        [TestMethod]
        [TestCategory("FDB II")]
        public void TestMethod_As_Case5_No1()
        {
            // s. Kapitel 4.2.4 Tabelle 31

            var fdb = new ReinforcementCalculation();
            fdb.GeoCase = 5;
            fdb.a = 250;
            fdb.a1 = fdb.a;
            fdb.b = 250;
            fdb.b1 = fdb.b;
            // Unlike Case 4, both c and e are zero here.
            fdb.c = 0;
            fdb.e = 0;

            // None sets no edge flag at all, so only one configuration is checked.
            fdb.PositionOfEdge = EPositionOfEdge.None;

            var rings = new List<double> { 225, 150, 150, 35 };
            Assert.AreEqual(560, rings.Sum(), 0.0001);
            fdb.CircularRingWidths = rings;

            var list = new List<ILatticeGirder>();
            fdb.LatticeGirders = list;

            list.Add(new LatticeGirderFDBII(new Vector2D(20, 2 * 337.5), new Vector2D(1, 0), 400, 210, false));
            list.Add(new LatticeGirderFDBII(new Vector2D(-20, 2 * 337.5), new Vector2D(-1, 0), 400, 210, false));

            list.Add(new LatticeGirderFDBII(new Vector2D(20, 2 * 282.5), new Vector2D(1, 0), 800, 210, false));
            list.Add(new LatticeGirderFDBII(new Vector2D(-20, 2 * 282.5), new Vector2D(-1, 0), 800, 210, false));

            list.Add(new LatticeGirderFDBII(new Vector2D(20, 2 * 207.5), new Vector2D(1, 0), 400, 210, false));
            list.Add(new LatticeGirderFDBII(new Vector2D(-20, 2 * 207.5), new Vector2D(-1, 0), 400, 210, false));

            list.Add(new LatticeGirderFDBII(new Vector2D(20, 2 * 132.5), new Vector2D(1, 0), 1000, 210, false));
            list.Add(new LatticeGirderFDBII(new Vector2D(-20, 2 * 132.5), new Vector2D(-1, 0), 1000, 210, false));

            list.Add(new LatticeGirderFDBII(new Vector2D(20, 2 * 82.5), new Vector2D(1, 0), 600, 210, false));
            list.Add(new LatticeGirderFDBII(new Vector2D(-20, 2 * 82.5), new Vector2D(-1, 0), 600, 210, false));

            list.Add(new LatticeGirderFDBII(new Vector2D(125, 0), new Vector2D(1, 0), 800, 210, true));
            list.Add(new LatticeGirderFDBII(new Vector2D(-125, 0), new Vector2D(-1, 0), 800, 210, true));

            list.Add(new LatticeGirderFDBII(new Vector2D(20, -2 * 82.5), new Vector2D(1, 0), 600, 210, false));
            list.Add(new LatticeGirderFDBII(new Vector2D(-20, -2 * 82.5), new Vector2D(-1, 0), 600, 210, false));

            list.Add(new LatticeGirderFDBII(new Vector2D(20, -2 * 132.5), new Vector2D(1, 0), 1000, 210, false));
            list.Add(new LatticeGirderFDBII(new Vector2D(-20, -2 * 132.5), new Vector2D(-1, 0), 1000, 210, false));

            list.Add(new LatticeGirderFDBII(new Vector2D(20, -2 * 207.5), new Vector2D(1, 0), 400, 210, false));
            list.Add(new LatticeGirderFDBII(new Vector2D(-20, -2 * 207.5), new Vector2D(-1, 0), 400, 210, false));

            list.Add(new LatticeGirderFDBII(new Vector2D(20, -2 * 282.5), new Vector2D(1, 0), 800, 210, false));
            list.Add(new LatticeGirderFDBII(new Vector2D(-20, -2 * 282.5), new Vector2D(-1, 0), 800, 210, false));

            list.Add(new LatticeGirderFDBII(new Vector2D(20, -2 * 337.5), new Vector2D(1, 0), 400, 210, false));
            list.Add(new LatticeGirderFDBII(new Vector2D(-20, -2 * 337.5), new Vector2D(-1, 0), 400, 210, false));

            // Every expected value is larger than its Case 4 counterpart. The last one,
            // 757.714528695138, is exactly twice the Case 4 value 378.857264347569.
            var prov = fdb.AsProv();
            Assert.AreEqual(4, prov.Count);
            Assert.AreEqual(2470.90027604263, prov[0], 0.0001);
            Assert.AreEqual(2218.32876647759, prov[1], 0.0001);
            Assert.AreEqual(1713.18574734749, prov[2], 0.0001);
            Assert.AreEqual(757.714528695138, prov[3], 0.0001);

            // actual collects, for each ring, the sum of its section areas. The same sums are also
            // computed inline below, so each ring is asserted in both forms.
            var actual = fdb.SectionsForEachCircularRing.Select(n => n.Sum(m => m.Area)).ToList();
            // NominallyCircleArea(ls) = π·(a/2 + ls)², the area of a circle whose radius is a/2
            // widened by ls. Dividing by 2.0 keeps the half in floating point.
            Func<double, double> NominallyCircleArea = new Func<double, double>(ls => Math.PI * Math.Pow(fdb.a / 2.0 + ls, 2));

            // One section group per ring width is expected.
            Assert.AreEqual(4, fdb.SectionsForEachCircularRing.Count);

            // first ring
            var outerR = 0.0;
            // outerR holds the accumulated ring width added to a/2, and innerR holds an area, not
            // a radius. It starts as the area of the bare circle of radius 125.
            var innerR = NominallyCircleArea(outerR);
            // With a = 250 and ls = 0 the area is π·125² ≈ 49087.385, checked here to a tolerance
            // of 0.001.
            Assert.AreEqual(49087.3852123405, NominallyCircleArea(outerR), 0.001);

            // First ring, from radius 125 to 125 + 225 = 350. Its area is π·(350² − 125²) =
            // π·106875 ≈ 335757.7.
            outerR = fdb.CircularRingWidths[0];
            Assert.AreEqual(fdb.SectionsForEachCircularRing[0].Sum(n => n.Area), NominallyCircleArea(outerR) - innerR, 0.001);
            Assert.AreEqual(actual[0], NominallyCircleArea(outerR) - innerR, 0.001);

            // second ring
            innerR = NominallyCircleArea(outerR);
            // The previous outer circle becomes the inner one. The second ring runs from radius
            // 350 to 500, with area π·127500 ≈ 400553.1.
            outerR = outerR + fdb.CircularRingWidths[1];
            Assert.AreEqual(fdb.SectionsForEachCircularRing[1].Sum(n => n.Area), NominallyCircleArea(outerR) - innerR, 0.001);
            Assert.AreEqual(actual[1], NominallyCircleArea(outerR) - innerR, 0.001);

            // third ring
            innerR = NominallyCircleArea(outerR);
            // Third ring, from radius 500 to 650, with area π·172500 ≈ 541924.7.
            outerR = outerR + fdb.CircularRingWidths[2];
            Assert.AreEqual(fdb.SectionsForEachCircularRing[2].Sum(n => n.Area), NominallyCircleArea(outerR) - innerR, 0.001);
            Assert.AreEqual(actual[2], NominallyCircleArea(outerR) - innerR, 0.001);

            // fourth ring
            innerR = NominallyCircleArea(outerR);
            // Fourth ring, only 35 wide, from radius 650 to 685, with area π·46725 ≈ 146790.9. The
            // girder rows at y = ±675 lie in this band.
            outerR = outerR + fdb.CircularRingWidths[3];
            Assert.AreEqual(fdb.SectionsForEachCircularRing[3].Sum(n => n.Area), NominallyCircleArea(outerR) - innerR, 0.001);
            Assert.AreEqual(actual[3], NominallyCircleArea(outerR) - innerR, 0.001);
        }

        /// <summary>
        /// GeoCase 6 with a single edge flag, checked first for Bottom and then for Top.
        /// </summary>
        [TestMethod]
        [TestCategory("FDB II")]
        public void TestMethod_As_Case6_No1()
        {
            // s. Kapitel 4.2.4 Tabelle 32

            var fdb = new ReinforcementCalculation { GeoCase = 6, a = 250 };
            fdb.a1 = fdb.a;
            fdb.b = 250;
            fdb.b1 = fdb.b;
            // c is zero and e is 500, the reverse of Case 4, where c was the larger value.
            fdb.c = 0;
            fdb.e = 500;

            fdb.PositionOfEdge = EPositionOfEdge.Bottom;

            var rings = new List<double> { 225, 150, 150, 35 };
            Assert.AreEqual(560, rings.Sum(), 0.0001);
            fdb.CircularRingWidths = rings;

            var list = new List<ILatticeGirder>();
            fdb.LatticeGirders = list;

            list.Add(new LatticeGirderFDBII(new Vector2D(20, 2 * 337.5), new Vector2D(1, 0), 400, 210, false));
            list.Add(new LatticeGirderFDBII(new Vector2D(-20, 2 * 337.5), new Vector2D(-1, 0), 400, 210, false));

            list.Add(new LatticeGirderFDBII(new Vector2D(20, 2 * 282.5), new Vector2D(1, 0), 800, 210, false));
            list.Add(new LatticeGirderFDBII(new Vector2D(-20, 2 * 282.5), new Vector2D(-1, 0), 800, 210, false));

            list.Add(new LatticeGirderFDBII(new Vector2D(20, 2 * 207.5), new Vector2D(1, 0), 400, 210, false));
            list.Add(new LatticeGirderFDBII(new Vector2D(-20, 2 * 207.5), new Vector2D(-1, 0), 400, 210, false));

            list.Add(new LatticeGirderFDBII(new Vector2D(20, 2 * 132.5), new Vector2D(1, 0), 1000, 210, false));
            list.Add(new LatticeGirderFDBII(new Vector2D(-20, 2 * 132.5), new Vector2D(-1, 0), 1000, 210, false));

            list.Add(new LatticeGirderFDBII(new Vector2D(20, 2 * 82.5), new Vector2D(1, 0), 600, 210, false));
            list.Add(new LatticeGirderFDBII(new Vector2D(-20, 2 * 82.5), new Vector2D(-1, 0), 600, 210, false));

            list.Add(new LatticeGirderFDBII(new Vector2D(125, 0), new Vector2D(1, 0), 800, 210, true));
            list.Add(new LatticeGirderFDBII(new Vector2D(-125, 0), new Vector2D(-1, 0), 800, 210, true));

            list.Add(new LatticeGirderFDBII(new Vector2D(20, -2 * 82.5), new Vector2D(1, 0), 600, 210, false));
            list.Add(new LatticeGirderFDBII(new Vector2D(-20, -2 * 82.5), new Vector2D(-1, 0), 600, 210, false));

            list.Add(new LatticeGirderFDBII(new Vector2D(20, -2 * 132.5), new Vector2D(1, 0), 1000, 210, false));
            list.Add(new LatticeGirderFDBII(new Vector2D(-20, -2 * 132.5), new Vector2D(-1, 0), 1000, 210, false));

            list.Add(new LatticeGirderFDBII(new Vector2D(20, -2 * 207.5), new Vector2D(1, 0), 400, 210, false));
            list.Add(new LatticeGirderFDBII(new Vector2D(-20, -2 * 207.5), new Vector2D(-1, 0), 400, 210, false));

            list.Add(new LatticeGirderFDBII(new Vector2D(20, -2 * 282.5), new Vector2D(1, 0), 800, 210, false));
            list.Add(new LatticeGirderFDBII(new Vector2D(-20, -2 * 282.5), new Vector2D(-1, 0), 800, 210, false));

            list.Add(new LatticeGirderFDBII(new Vector2D(20, -2 * 337.5), new Vector2D(1, 0), 400, 210, false));
            list.Add(new LatticeGirderFDBII(new Vector2D(-20, -2 * 337.5), new Vector2D(-1, 0), 400, 210, false));

            // These expectations lie between the Case 4 and Case 5 values at every index, for
            // example 631.43 for the last entry, against 378.86 and 757.71.
            var prov = fdb.AsProv();
            Assert.AreEqual(4, prov.Count);
            Assert.AreEqual(1839.47150213002, prov[0], 0.0001);
            Assert.AreEqual(1586.89999256497, prov[1], 0.0001);
            Assert.AreEqual(1208.0427282174, prov[2], 0.0001);
            Assert.AreEqual(631.428773912615, prov[3], 0.0001);

            // Changing the single edge from Bottom to Top on the same instance is expected to
            // leave all four values unchanged.
            fdb.PositionOfEdge = EPositionOfEdge.Top;
            prov = fdb.AsProv();
            Assert.AreEqual(4, prov.Count);
            Assert.AreEqual(1839.47150213002, prov[0], 0.0001);
            Assert.AreEqual(1586.89999256497, prov[1], 0.0001);
            Assert.AreEqual(1208.0427282174, prov[2], 0.0001);
            Assert.AreEqual(631.428773912615, prov[3], 0.0001);
        }
    }
}
