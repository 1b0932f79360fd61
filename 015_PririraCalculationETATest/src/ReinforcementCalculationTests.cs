/*
 * Unit tests that set up a ReinforcementCalculation with a geometry case, the dimensions a, a1, b,
 * b1, c and e, an edge position, four circular ring widths and a mirrored set of lattice girders,
 * then call AsProv and compare its four per-ring values with fixed numbers to within 0.0001. The
 * first test also checks that the section areas grouped per ring in SectionsForEachCircularRing
 * add up to the band between two outward offsets of the a1 by b1 rectangle. The other two tests
 * call AsProv a second time on the same object and expect identical numbers, so a first call must
 * not change the result of a later one.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using SellaVia.Math;
using Microsoft.VisualStudio.TestTools.UnitTesting;

namespace Pririra.Calculation.ETA.Test
{
    [TestClass]
    public partial class ReinforcementCalculationTests
    {
        /// <summary>
        /// Geometry case 1: a 250 by 250 rectangle with c and e both zero and the edge given as the
        /// flag combination Top | Left. This is the only test that also checks the ring section
        /// areas.
        /// </summary>
        [TestMethod, TestCategory("FDB II")]
        public void TestMethod_As_Case1_No1()
        {
            ReinforcementCalculation calculation = new ReinforcementCalculation();
            calculation.GeoCase = 1;
            calculation.a = 250;
            // a1 and b1 are copied from a and b, so the ringArea check below works on the same 250
            // by 250 rectangle.
            calculation.a1 = calculation.a;
            calculation.b = 250;
            calculation.b1 = calculation.b;
            calculation.c = 0;
            calculation.e = 0;
            // The value combines two enum members with a bitwise or, so EPositionOfEdge is used
            // here as a set of flags rather than a single choice.
            calculation.PositionOfEdge = Pririra.Contracts.EPositionOfEdge.Top | Pririra.Contracts.EPositionOfEdge.Left;
            List<double> circularRingWidths = new List<double>();
            circularRingWidths.Add(225);
            circularRingWidths.Add(150);
            circularRingWidths.Add(150);
            circularRingWidths.Add(35);
            // The widths sum to 225 + 150 + 150 + 35 = 560. If an edit changes the total, this
            // assertion fails before any result from the calculation is compared.
            Assert.AreEqual(560, circularRingWidths.Sum(), 0.0001);
            calculation.CircularRingWidths = circularRingWidths;
            var latticeGirders = new List<Pririra.Contracts.ILatticeGirder>();
            // The girders are added after this assignment, so the expected results rely on the
            // calculation reading the same list instance that is filled below.
            calculation.LatticeGirders = latticeGirders;
            // Each girder at x = +20 has direction (1, 0) and its partner at x = -20 has direction
            // (-1, 0), at y values from 670.00001 down to -670.00001. The pair at x = ±125, y = 0
            // is the only one whose last argument is true.
            latticeGirders.Add(new Calculation.Contracts.LatticeGirderFDBII(new Vector2D(20d, 670.00001d), new Vector2D(1.0, 0.0), 400.0, 210.0, false));
            latticeGirders.Add(new Calculation.Contracts.LatticeGirderFDBII(new Vector2D(-20d, 670.00001d), new Vector2D(-1.0, 0.0), 400.0, 210.0, false));
            latticeGirders.Add(new Calculation.Contracts.LatticeGirderFDBII(new Vector2D(20d, 565), new Vector2D(1.0, 0.0), 800.0, 210.0, false));
            latticeGirders.Add(new Calculation.Contracts.LatticeGirderFDBII(new Vector2D(-20d, 565), new Vector2D(-1.0, 0.0), 800.0, 210.0, false));
            latticeGirders.Add(new Calculation.Contracts.LatticeGirderFDBII(new Vector2D(20d, 415), new Vector2D(1.0, 0.0), 400.0, 210.0, false));
            latticeGirders.Add(new Calculation.Contracts.LatticeGirderFDBII(new Vector2D(-20d, 415), new Vector2D(-1.0, 0.0), 400.0, 210.0, false));
            latticeGirders.Add(new Calculation.Contracts.LatticeGirderFDBII(new Vector2D(20d, 265), new Vector2D(1.0, 0.0), 1000.0, 210.0, false));
            latticeGirders.Add(new Calculation.Contracts.LatticeGirderFDBII(new Vector2D(-20d, 265), new Vector2D(-1.0, 0.0), 1000.0, 210.0, false));
            latticeGirders.Add(new Calculation.Contracts.LatticeGirderFDBII(new Vector2D(20d, 165), new Vector2D(1.0, 0.0), 600.0, 210.0, false));
            latticeGirders.Add(new Calculation.Contracts.LatticeGirderFDBII(new Vector2D(-20d, 165), new Vector2D(-1.0, 0.0), 600.0, 210.0, false));
            latticeGirders.Add(new Calculation.Contracts.LatticeGirderFDBII(new Vector2D(125d, 0), new Vector2D(1.0, 0.0), 800.0, 210.0, true));
            latticeGirders.Add(new Calculation.Contracts.LatticeGirderFDBII(new Vector2D(-125d, 0), new Vector2D(-1.0, 0.0), 800.0, 210.0, true));
            latticeGirders.Add(new Calculation.Contracts.LatticeGirderFDBII(new Vector2D(20d, -165), new Vector2D(1.0, 0.0), 600.0, 210.0, false));
            latticeGirders.Add(new Calculation.Contracts.LatticeGirderFDBII(new Vector2D(-20d, -165), new Vector2D(-1.0, 0.0), 600.0, 210.0, false));
            latticeGirders.Add(new Calculation.Contracts.LatticeGirderFDBII(new Vector2D(20d, -265), new Vector2D(1.0, 0.0), 1000.0, 210.0, false));
            latticeGirders.Add(new Calculation.Contracts.LatticeGirderFDBII(new Vector2D(-20d, -265), new Vector2D(-1.0, 0.0), 1000.0, 210.0, false));
            latticeGirders.Add(new Calculation.Contracts.LatticeGirderFDBII(new Vector2D(20d, -415), new Vector2D(1.0, 0.0), 400.0, 210.0, false));
            latticeGirders.Add(new Calculation.Contracts.LatticeGirderFDBII(new Vector2D(-20d, -415), new Vector2D(-1.0, 0.0), 400.0, 210.0, false));
            latticeGirders.Add(new Calculation.Contracts.LatticeGirderFDBII(new Vector2D(20d, -565), new Vector2D(1.0, 0.0), 800.0, 210.0, false));
            latticeGirders.Add(new Calculation.Contracts.LatticeGirderFDBII(new Vector2D(-20d, -565), new Vector2D(-1.0, 0.0), 800.0, 210.0, false));
            latticeGirders.Add(new Calculation.Contracts.LatticeGirderFDBII(new Vector2D(20d, -670.00001d), new Vector2D(1.0, 0.0), 400.0, 210.0, false));
            latticeGirders.Add(new Calculation.Contracts.LatticeGirderFDBII(new Vector2D(-20d, -670.00001d), new Vector2D(-1.0, 0.0), 400.0, 210.0, false));
            // AsProv yields one value per entry in CircularRingWidths, so four widths give a count
            // of 4.
            var asProvs = calculation.AsProv();
            Assert.AreEqual(4, asProvs.Count);
            // Because the layout is symmetric, the values for rings 1 and 2 are equal here
            // (2218.32876647759). The same numbers come back in case 3 with a different edge,
            // where rings 1 and 2 no longer match.
            Assert.AreEqual(2723.47178560768, asProvs[0], 0.0001);
            Assert.AreEqual(2218.32876647759, asProvs[1], 0.0001);
            Assert.AreEqual(2218.32876647759, asProvs[2], 0.0001);
            Assert.AreEqual(757.714528695138, asProvs[3], 0.0001);
            // The per-ring totals are read once here and compared again below against a second
            // read of the property. This confirms that two reads give the same areas.
            List<double> sums = calculation.SectionsForEachCircularRing.Select(n => n.Sum(m => m.Area)).ToList();
            // Check sections for each circle
            Func<double, double> ringArea = (ls) => ((calculation.a1 * calculation.b1)
                + 2*ls*(calculation.a1 + calculation.b1) 
                + Math.PI * Math.Pow(ls, 2));
            // There must be one group of sections per ring width.
            Assert.AreEqual(4, calculation.SectionsForEachCircularRing.Count);
            // ringArea(ls) is the area of the a1 by b1 rectangle grown outward by a distance ls.
            // It adds four side strips, 2·ls·(a1 + b1), and four quarter circles at the corners
            // that together make π·ls². A ring's area is ringArea at its outer cumulative width
            // minus ringArea at its inner one.
            double prevArea = ringArea(0);
            double ringWidth = 0;
            // With no offset only the rectangle remains, and 250 · 250 = 62500 is exact, so no
            // tolerance is needed.
            Assert.AreEqual<double>(250 * 250, ringArea(0));
            ringWidth = calculation.CircularRingWidths[0];
            // For example, ringArea(225) = 62500 + 2·225·500 + π·225² ≈ 62500 + 225000 + 159043.13
            // = 446543.13. The sections of ring 0 must therefore sum to about 384043.13, to within
            // 0.001.
            Assert.AreEqual(calculation.SectionsForEachCircularRing[0].Sum(n => n.Area), ringArea(ringWidth) - prevArea, 0.001);
            Assert.AreEqual(sums[0], ringArea(ringWidth) - prevArea, 0.001);
            // prevArea carries the outer boundary of the ring just checked, so it becomes the
            // inner boundary of the next ring.
            prevArea = ringArea(ringWidth);

            // The offset is cumulative: 225 + 150 = 375. ringArea(375) ≈ 879286.47, so ring 1 must
            // sum to about 879286.47 − 446543.13 = 432743.34.
            ringWidth += calculation.CircularRingWidths[1];
            Assert.AreEqual(calculation.SectionsForEachCircularRing[1].Sum(n => n.Area), ringArea(ringWidth) - prevArea, 0.001);
            Assert.AreEqual(sums[1], ringArea(ringWidth) - prevArea, 0.001);
            prevArea = ringArea(ringWidth);

            // The cumulative offset is now 525, so ring 2 is the band between offsets 375 and 525.
            ringWidth += calculation.CircularRingWidths[2];
            Assert.AreEqual(calculation.SectionsForEachCircularRing[2].Sum(n => n.Area), ringArea(ringWidth) - prevArea, 0.001);
            Assert.AreEqual(sums[2], ringArea(ringWidth) - prevArea, 0.001);
            prevArea = ringArea(ringWidth);

            // The cumulative offset is 560, the total checked at the start, so ring 3 is the
            // outermost band and only 35 wide.
            ringWidth += calculation.CircularRingWidths[3];
            Assert.AreEqual(calculation.SectionsForEachCircularRing[3].Sum(n => n.Area), ringArea(ringWidth) - prevArea, 0.001);
            Assert.AreEqual(sums[3], ringArea(ringWidth) - prevArea, 0.001);
        }

        /// <summary>
        /// Geometry case 2: e = 500, c = 0 and the edge at Bottom. The girders match case 1 except
        /// that the outermost pair sits at y = ±675 instead of ±670.00001.
        /// </summary>
        [TestMethod, TestCategory("FDB II")]
        public void TestMethod_As_Case2_No1()
        {
            ReinforcementCalculation calculation = new ReinforcementCalculation();
            calculation.GeoCase = 2;
            calculation.a = 250;
            calculation.a1 = calculation.a;
            calculation.b = 250;
            calculation.b1 = calculation.b;
            calculation.c = 0;
            // e is the only nonzero one of c and e in this test. Case 3 swaps this and sets c =
            // 500 with e = 0.
            calculation.e = 500;
            calculation.PositionOfEdge = Pririra.Contracts.EPositionOfEdge.Bottom;
            List<double> circularRingWidths = new List<double>();
            circularRingWidths.Add(225);
            circularRingWidths.Add(150);
            circularRingWidths.Add(150);
            circularRingWidths.Add(35);
            Assert.AreEqual(560, circularRingWidths.Sum(), 0.0001);
            calculation.CircularRingWidths = circularRingWidths;
            var latticeGirders = new List<Pririra.Contracts.ILatticeGirder>();
            calculation.LatticeGirders = latticeGirders;
            latticeGirders.Add(new Calculation.Contracts.LatticeGirderFDBII(new Vector2D(20d, 675d), new Vector2D(1.0, 0.0), 400.0, 210.0, false));
            latticeGirders.Add(new Calculation.Contracts.LatticeGirderFDBII(new Vector2D(-20d, 675d), new Vector2D(-1.0, 0.0), 400.0, 210.0, false));
            latticeGirders.Add(new Calculation.Contracts.LatticeGirderFDBII(new Vector2D(20d, 565), new Vector2D(1.0, 0.0), 800.0, 210.0, false));
            latticeGirders.Add(new Calculation.Contracts.LatticeGirderFDBII(new Vector2D(-20d, 565), new Vector2D(-1.0, 0.0), 800.0, 210.0, false));
            latticeGirders.Add(new Calculation.Contracts.LatticeGirderFDBII(new Vector2D(20d, 415), new Vector2D(1.0, 0.0), 400.0, 210.0, false));
            latticeGirders.Add(new Calculation.Contracts.LatticeGirderFDBII(new Vector2D(-20d, 415), new Vector2D(-1.0, 0.0), 400.0, 210.0, false));
            latticeGirders.Add(new Calculation.Contracts.LatticeGirderFDBII(new Vector2D(20d, 265), new Vector2D(1.0, 0.0), 1000.0, 210.0, false));
            latticeGirders.Add(new Calculation.Contracts.LatticeGirderFDBII(new Vector2D(-20d, 265), new Vector2D(-1.0, 0.0), 1000.0, 210.0, false));
            latticeGirders.Add(new Calculation.Contracts.LatticeGirderFDBII(new Vector2D(20d, 165), new Vector2D(1.0, 0.0), 600.0, 210.0, false));
            latticeGirders.Add(new Calculation.Contracts.LatticeGirderFDBII(new Vector2D(-20d, 165), new Vector2D(-1.0, 0.0), 600.0, 210.0, false));
            latticeGirders.Add(new Calculation.Contracts.LatticeGirderFDBII(new Vector2D(125d, 0), new Vector2D(1.0, 0.0), 800.0, 210.0, true));
            latticeGirders.Add(new Calculation.Contracts.LatticeGirderFDBII(new Vector2D(-125d, 0), new Vector2D(-1.0, 0.0), 800.0, 210.0, true));
            latticeGirders.Add(new Calculation.Contracts.LatticeGirderFDBII(new Vector2D(20d, -165), new Vector2D(1.0, 0.0), 600.0, 210.0, false));
            latticeGirders.Add(new Calculation.Contracts.LatticeGirderFDBII(new Vector2D(-20d, -165), new Vector2D(-1.0, 0.0), 600.0, 210.0, false));
            latticeGirders.Add(new Calculation.Contracts.LatticeGirderFDBII(new Vector2D(20d, -265), new Vector2D(1.0, 0.0), 1000.0, 210.0, false));
            latticeGirders.Add(new Calculation.Contracts.LatticeGirderFDBII(new Vector2D(-20d, -265), new Vector2D(-1.0, 0.0), 1000.0, 210.0, false));
            latticeGirders.Add(new Calculation.Contracts.LatticeGirderFDBII(new Vector2D(20d, -415), new Vector2D(1.0, 0.0), 400.0, 210.0, false));
            latticeGirders.Add(new Calculation.Contracts.LatticeGirderFDBII(new Vector2D(-20d, -415), new Vector2D(-1.0, 0.0), 400.0, 210.0, false));
            latticeGirders.Add(new Calculation.Contracts.LatticeGirderFDBII(new Vector2D(20d, -565), new Vector2D(1.0, 0.0), 800.0, 210.0, false));
            latticeGirders.Add(new Calculation.Contracts.LatticeGirderFDBII(new Vector2D(-20d, -565), new Vector2D(-1.0, 0.0), 800.0, 210.0, false));
            latticeGirders.Add(new Calculation.Contracts.LatticeGirderFDBII(new Vector2D(20d, -675), new Vector2D(1.0, 0.0), 400.0, 210.0, false));
            latticeGirders.Add(new Calculation.Contracts.LatticeGirderFDBII(new Vector2D(-20d, -675), new Vector2D(-1.0, 0.0), 400.0, 210.0, false));
            var asProvs = calculation.AsProv();
            Assert.AreEqual(4, asProvs.Count);
            // All four values are lower than in case 1. The last one, 378.857264347569, is exactly
            // half of case 1's 757.714528695138.
            Assert.AreEqual(1965.75725691254, asProvs[0], 0.0001);
            Assert.AreEqual(1713.18574734749, asProvs[1], 0.0001);
            Assert.AreEqual(1586.89999256497, asProvs[2], 0.0001);
            Assert.AreEqual(378.857264347569, asProvs[3], 0.0001);

            // The edge is assigned the value it already has, and AsProv is then called again on
            // the same object. The second set of results must equal the first, so anything cached
            // or accumulated by the first call must not affect the second.
            calculation.PositionOfEdge = Pririra.Contracts.EPositionOfEdge.Bottom;
            var asProvs2 = calculation.AsProv();
            Assert.AreEqual(4, asProvs2.Count);
            Assert.AreEqual(1965.75725691254, asProvs2[0], 0.0001);
            Assert.AreEqual(1713.18574734749, asProvs2[1], 0.0001);
            Assert.AreEqual(1586.89999256497, asProvs2[2], 0.0001);
            Assert.AreEqual(378.857264347569, asProvs2[3], 0.0001);
        }

        /// <summary>
        /// Geometry case 3: c = 500, e = 0 and the edge at Right. The girder layout is the same as
        /// in case 1, including the outermost pair at ±670.00001.
        /// </summary>
        [TestMethod, TestCategory("FDB II")]
        public void TestMethod_As_Case3_No1()
        {
            ReinforcementCalculation calculation = new ReinforcementCalculation();
            calculation.GeoCase = 3;
            calculation.a = 250;
            calculation.a1 = calculation.a;
            calculation.b = 250;
            calculation.b1 = calculation.b;
            calculation.c = 500;
            calculation.e = 0;
            calculation.PositionOfEdge = Pririra.Contracts.EPositionOfEdge.Right;
            List<double> circularRingWidths = new List<double>();
            circularRingWidths.Add(225);
            circularRingWidths.Add(150);
            circularRingWidths.Add(150);
            circularRingWidths.Add(35);
            Assert.AreEqual(560, circularRingWidths.Sum(), 0.0001);
            calculation.CircularRingWidths = circularRingWidths;
            var latticeGirders = new List<Pririra.Contracts.ILatticeGirder>();
            calculation.LatticeGirders = latticeGirders;
            latticeGirders.Add(new Calculation.Contracts.LatticeGirderFDBII(new Vector2D(20d, 670.00001d), new Vector2D(1.0, 0.0), 400.0, 210.0, false));
            latticeGirders.Add(new Calculation.Contracts.LatticeGirderFDBII(new Vector2D(-20d, 670.00001d), new Vector2D(-1.0, 0.0), 400.0, 210.0, false));
            latticeGirders.Add(new Calculation.Contracts.LatticeGirderFDBII(new Vector2D(20d, 565), new Vector2D(1.0, 0.0), 800.0, 210.0, false));
            latticeGirders.Add(new Calculation.Contracts.LatticeGirderFDBII(new Vector2D(-20d, 565), new Vector2D(-1.0, 0.0), 800.0, 210.0, false));
            latticeGirders.Add(new Calculation.Contracts.LatticeGirderFDBII(new Vector2D(20d, 415), new Vector2D(1.0, 0.0), 400.0, 210.0, false));
            latticeGirders.Add(new Calculation.Contracts.LatticeGirderFDBII(new Vector2D(-20d, 415), new Vector2D(-1.0, 0.0), 400.0, 210.0, false));
            latticeGirders.Add(new Calculation.Contracts.LatticeGirderFDBII(new Vector2D(20d, 265), new Vector2D(1.0, 0.0), 1000.0, 210.0, false));
            latticeGirders.Add(new Calculation.Contracts.LatticeGirderFDBII(new Vector2D(-20d, 265), new Vector2D(-1.0, 0.0), 1000.0, 210.0, false));
            latticeGirders.Add(new Calculation.Contracts.LatticeGirderFDBII(new Vector2D(20d, 165), new Vector2D(1.0, 0.0), 600.0, 210.0, false));
            latticeGirders.Add(new Calculation.Contracts.LatticeGirderFDBII(new Vector2D(-20d, 165), new Vector2D(-1.0, 0.0), 600.0, 210.0, false));
            latticeGirders.Add(new Calculation.Contracts.LatticeGirderFDBII(new Vector2D(125d, 0), new Vector2D(1.0, 0.0), 800.0, 210.0, true));
            latticeGirders.Add(new Calculation.Contracts.LatticeGirderFDBII(new Vector2D(-125d, 0), new Vector2D(-1.0, 0.0), 800.0, 210.0, true));
            latticeGirders.Add(new Calculation.Contracts.LatticeGirderFDBII(new Vector2D(20d, -165), new Vector2D(1.0, 0.0), 600.0, 210.0, false));
            latticeGirders.Add(new Calculation.Contracts.LatticeGirderFDBII(new Vector2D(-20d, -165), new Vector2D(-1.0, 0.0), 600.0, 210.0, false));
            latticeGirders.Add(new Calculation.Contracts.LatticeGirderFDBII(new Vector2D(20d, -265), new Vector2D(1.0, 0.0), 1000.0, 210.0, false));
            latticeGirders.Add(new Calculation.Contracts.LatticeGirderFDBII(new Vector2D(-20d, -265), new Vector2D(-1.0, 0.0), 1000.0, 210.0, false));
            latticeGirders.Add(new Calculation.Contracts.LatticeGirderFDBII(new Vector2D(20d, -415), new Vector2D(1.0, 0.0), 400.0, 210.0, false));
            latticeGirders.Add(new Calculation.Contracts.LatticeGirderFDBII(new Vector2D(-20d, -415), new Vector2D(-1.0, 0.0), 400.0, 210.0, false));
            latticeGirders.Add(new Calculation.Contracts.LatticeGirderFDBII(new Vector2D(20d, -565), new Vector2D(1.0, 0.0), 800.0, 210.0, false));
            latticeGirders.Add(new Calculation.Contracts.LatticeGirderFDBII(new Vector2D(-20d, -565), new Vector2D(-1.0, 0.0), 800.0, 210.0, false));
            latticeGirders.Add(new Calculation.Contracts.LatticeGirderFDBII(new Vector2D(20d, -670.00001d), new Vector2D(1.0, 0.0), 400.0, 210.0, false));
            latticeGirders.Add(new Calculation.Contracts.LatticeGirderFDBII(new Vector2D(-20d, -670.00001d), new Vector2D(-1.0, 0.0), 400.0, 210.0, false));
            var asProvs = calculation.AsProv();
            Assert.AreEqual(4, asProvs.Count);
            // Ring 3 gives the same value as in case 1 (757.714528695138). Rings 1 and 2 now
            // differ (1614.31 versus 1740.59) instead of being equal.
            Assert.AreEqual(2119.45042149898, asProvs[0], 0.0001);
            Assert.AreEqual(1614.30740236888, asProvs[1], 0.0001);
            Assert.AreEqual(1740.59315715141, asProvs[2], 0.0001);
            Assert.AreEqual(757.714528695138, asProvs[3], 0.0001);

            // As in case 2, the edge is set to the same value again. A second AsProv call must
            // reproduce the first results exactly, to within tolerance.
            calculation.PositionOfEdge = Pririra.Contracts.EPositionOfEdge.Right;
            var asProvs2 = calculation.AsProv();
            Assert.AreEqual(4, asProvs2.Count);
            Assert.AreEqual(2119.45042149898, asProvs2[0], 0.0001);
            Assert.AreEqual(1614.30740236888, asProvs2[1], 0.0001);
            Assert.AreEqual(1740.59315715141, asProvs2[2], 0.0001);
            Assert.AreEqual(757.714528695138, asProvs2[3], 0.0001);
        }
    }
}
