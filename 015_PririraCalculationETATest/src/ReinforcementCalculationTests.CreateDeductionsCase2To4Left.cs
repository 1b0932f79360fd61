/*
 * Checks the geometry that ReinforcementCalculation builds in its private CreateDeductionsCase2,
 * CreateDeductionsCase3 and CreateDeductionsCase4 methods, which the tests reach by reflection
 * through PrivateObject. Each test configures one calculator with GeoCase, a, b, c, e and seven
 * ring widths, then sets PositionOfEdge, invokes the method and reads the returned list by index.
 * The list mixes RectangleSection strips along an edge with CircularSection sectors centred on
 * corners of a box spanning ±a/2 by ±b/2, so the order of entries is part of what is checked. Two
 * tests change PositionOfEdge on the same instance and invoke again, reusing the setup for the
 * mirrored edge.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using Microsoft.VisualStudio.TestTools.UnitTesting;

namespace Pririra.Calculation.ETA.Test
{
    public partial class ReinforcementCalculationTests
    {
        /// <summary>
        /// Case 2 with a strip of depth e. The Top pass expects a strip above y = b/2 and sectors
        /// at both top corners. The Bottom pass expects the same shapes mirrored below y = -b/2.
        /// </summary>
        [TestMethod]
        [TestCategory("FDB II")]
        public void CreateDeductionsCase2Test_Top()
        {
            var calc = new ReinforcementCalculation();

            calc.GeoCase = 2;
            calc.a = 500;
            // a1 and b1 are set equal to a and b, so every expected value below can be written in
            // terms of a and b alone.
            calc.a1 = calc.a;
            calc.b = 300;
            calc.b1 = calc.b;
            // c is 0 and e is 100, so only e enters the expected strip.
            calc.c = 0;
            calc.e = 100;
            // The widths sum to 300 + 5 * 200 + 100 = 1400, so every sector in this file is
            // expected to have r2 = 2800.
            calc.CircularRingWidths = new List<double> { 300, 200, 200, 200, 200, 200, 100 };

            // PrivateObject wraps this same calc instance, so a PositionOfEdge value set
            // afterwards is seen by each Invoke.
            var privateCalc = new Microsoft.VisualStudio.TestTools.UnitTesting.PrivateObject(calc);

            calc.PositionOfEdge = Pririra.Contracts.EPositionOfEdge.Top;

            // Invoke looks the private method up by name with no arguments. If the method is
            // renamed or its signature changes, the test fails at run time, not at compile time.
            // If the return type differs, the as cast yields null and the Count check throws.
            var resultList = privateCalc.Invoke("CreateDeductionsCase2", Array.Empty<object>()) as List<Contracts.ICircularRingSection>;
            // Three entries are expected: one strip and then two corner sectors, in that order.
            Assert.AreEqual(3, resultList.Count);

            // With a = 500, b = 300 and e = 100, p1 is expected at (-250, 150) and p2 at (250,
            // 250).
            var rectangleSection = resultList[0] as RectangleSection;
            // Rectangle coordinates are compared within 0.0001. The sector checks use exact double
            // equality, so those values must come out exactly.
            Assert.AreEqual(-Convert.ToDouble(calc.a) / 2, rectangleSection.p1.X, 0.0001);
            Assert.AreEqual(Convert.ToDouble(calc.b) / 2, rectangleSection.p1.Y, 0.0001);

            Assert.AreEqual(Convert.ToDouble(calc.a) / 2, rectangleSection.p2.X, 0.0001);
            Assert.AreEqual(Convert.ToDouble(calc.b) / 2 + calc.e, rectangleSection.p2.Y, 0.0001);

            // The second entry is expected to be centred on (-250, 150), the top-left corner of
            // the box.
            var circularSection = resultList[1] as CircularSection;
            Assert.AreEqual(-Convert.ToDouble(calc.a) / 2, circularSection.M.X);
            Assert.AreEqual(Convert.ToDouble(calc.b) / 2, circularSection.M.Y);

            // v1E lies one unit diagonally outward from M, at (-251, 151). Its expected Angle of
            // 135 matches the other checks (45, 180, 225, 270, 315), which all read as degrees
            // counterclockwise from +X.
            Assert.AreEqual(-Convert.ToDouble(calc.a) / 2 - Convert.ToDouble(1), circularSection.v1E.X);
            Assert.AreEqual(Convert.ToDouble(calc.b) / 2 + 1, circularSection.v1E.Y);
            Assert.AreEqual(135, (circularSection.v1E - circularSection.M).Angle);

            // v2E is (-250, 151), straight up from M at 90 degrees, so this sector runs between
            // 135 and 90 degrees, just left of the strip's edge at x = -250.
            Assert.AreEqual(-Convert.ToDouble(calc.a) / 2, circularSection.v2E.X);
            Assert.AreEqual(Convert.ToDouble(calc.b) / 2 + 1, circularSection.v2E.Y);
            // Expected r1 is 0 and r2 is 1400 * 2 = 2800.
            Assert.AreEqual(0, circularSection.r1);
            Assert.AreEqual(calc.CircularRingWidths.Sum() * 2, circularSection.r2);

            // The third entry mirrors the second at (250, 150): v1E is (251, 151) at 45 degrees
            // and v2E is (250, 151) at 90 degrees.
            circularSection = resultList[2] as CircularSection;
            Assert.AreEqual(Convert.ToDouble(calc.a) / 2, circularSection.M.X);
            Assert.AreEqual(Convert.ToDouble(calc.b) / 2, circularSection.M.Y);

            Assert.AreEqual(Convert.ToDouble(calc.a) / 2 + Convert.ToDouble(1), circularSection.v1E.X);
            Assert.AreEqual(Convert.ToDouble(calc.b) / 2 + 1, circularSection.v1E.Y);
            Assert.AreEqual(45, (circularSection.v1E - circularSection.M).Angle);

            Assert.AreEqual(Convert.ToDouble(calc.a) / 2, circularSection.v2E.X);
            Assert.AreEqual(Convert.ToDouble(calc.b) / 2 + 1, circularSection.v2E.Y);
            Assert.AreEqual(0, circularSection.r1);
            Assert.AreEqual(calc.CircularRingWidths.Sum() * 2, circularSection.r2);

            // Switching to Bottom on the same instance should flip the sign of every y value while
            // keeping x values and list order.
            calc.PositionOfEdge = Pririra.Contracts.EPositionOfEdge.Bottom;

            resultList = privateCalc.Invoke("CreateDeductionsCase2", Array.Empty<object>()) as List<Contracts.ICircularRingSection>;
            Assert.AreEqual(3, resultList.Count);

            rectangleSection = resultList[0] as RectangleSection;
            Assert.AreEqual(-Convert.ToDouble(calc.a) / 2, rectangleSection.p1.X, 0.0001);
            // With e = 100 the strip is expected from (-250, -250) to (250, -150); p1 still
            // carries the smaller y.
            Assert.AreEqual(-Convert.ToDouble(calc.b) / 2 - calc.e, rectangleSection.p1.Y, 0.0001);

            Assert.AreEqual(Convert.ToDouble(calc.a) / 2, rectangleSection.p2.X, 0.0001);
            Assert.AreEqual(-Convert.ToDouble(calc.b) / 2, rectangleSection.p2.Y, 0.0001);

            circularSection = resultList[1] as CircularSection;
            Assert.AreEqual(-Convert.ToDouble(calc.a) / 2, circularSection.M.X);
            Assert.AreEqual(-Convert.ToDouble(calc.b) / 2, circularSection.M.Y);

            Assert.AreEqual(-Convert.ToDouble(calc.a) / 2 - Convert.ToDouble(1), circularSection.v1E.X);
            Assert.AreEqual(-Convert.ToDouble(calc.b) / 2 - 1, circularSection.v1E.Y);
            // Below the box the diagonal offset (-1, -1) gives 225 degrees, and v2E points
            // straight down from M.
            Assert.AreEqual(225, (circularSection.v1E - circularSection.M).Angle);

            Assert.AreEqual(-Convert.ToDouble(calc.a) / 2, circularSection.v2E.X);
            Assert.AreEqual(-Convert.ToDouble(calc.b) / 2 - 1, circularSection.v2E.Y);
            Assert.AreEqual(0, circularSection.r1);
            Assert.AreEqual(calc.CircularRingWidths.Sum() * 2, circularSection.r2);

            circularSection = resultList[2] as CircularSection;
            Assert.AreEqual(Convert.ToDouble(calc.a) / 2, circularSection.M.X);
            Assert.AreEqual(-Convert.ToDouble(calc.b) / 2, circularSection.M.Y);

            Assert.AreEqual(Convert.ToDouble(calc.a) / 2 + Convert.ToDouble(1), circularSection.v1E.X);
            Assert.AreEqual(-Convert.ToDouble(calc.b) / 2 - 1, circularSection.v1E.Y);
            // At the bottom-right corner the offset (1, -1) gives 315 degrees.
            Assert.AreEqual(315, (circularSection.v1E - circularSection.M).Angle);

            Assert.AreEqual(Convert.ToDouble(calc.a) / 2, circularSection.v2E.X);
            Assert.AreEqual(-Convert.ToDouble(calc.b) / 2 - 1, circularSection.v2E.Y);
            Assert.AreEqual(0, circularSection.r1);
            Assert.AreEqual(calc.CircularRingWidths.Sum() * 2, circularSection.r2);
        }

        /// <summary>
        /// Case 3 swaps the axes: c = 100 and e = 0. The strip and both sectors sit on the left
        /// side in the Left pass and on the right side in the Right pass.
        /// </summary>
        [TestMethod]
        [TestCategory("FDB II")]
        public void CreateDeductionsCase3Test()
        {
            var calc = new ReinforcementCalculation();

            calc.GeoCase = 3;
            calc.a = 500;
            calc.a1 = calc.a;
            calc.b = 300;
            calc.b1 = calc.b;
            // Here only c enters the expected strip, because e is 0.
            calc.c = 100;
            calc.e = 0;
            calc.CircularRingWidths = new List<double> { 300, 200, 200, 200, 200, 200, 100 };

            var privateCalc = new Microsoft.VisualStudio.TestTools.UnitTesting.PrivateObject(calc);

            calc.PositionOfEdge = Pririra.Contracts.EPositionOfEdge.Left;

            var resultList = privateCalc.Invoke("CreateDeductionsCase3", Array.Empty<object>()) as List<Contracts.ICircularRingSection>;
            Assert.AreEqual(3, resultList.Count);

            // The strip is expected from (-350, -150) to (-250, 150), lying c units left of the
            // box.
            var rectangleSection = resultList[0] as RectangleSection;
            Assert.AreEqual(-Convert.ToDouble(calc.a) / 2 - calc.c, rectangleSection.p1.X, 0.0001);
            Assert.AreEqual(-Convert.ToDouble(calc.b) / 2, rectangleSection.p1.Y, 0.0001);

            Assert.AreEqual(-Convert.ToDouble(calc.a) / 2, rectangleSection.p2.X, 0.0001);
            Assert.AreEqual(Convert.ToDouble(calc.b) / 2, rectangleSection.p2.Y, 0.0001);

            var circularSection = resultList[1] as CircularSection;
            Assert.AreEqual(-Convert.ToDouble(calc.a) / 2, circularSection.M.X);
            Assert.AreEqual(Convert.ToDouble(calc.b) / 2, circularSection.M.Y);

            // Top-left sector: v1E is (-251, 151) at 135 degrees and v2E is (-251, 150), pointing
            // left at 180 degrees. The sector therefore sits above the strip's end, not beside it
            // as in case 2.
            Assert.AreEqual(-Convert.ToDouble(calc.a) / 2 - Convert.ToDouble(1), circularSection.v1E.X);
            Assert.AreEqual(Convert.ToDouble(calc.b) / 2 + 1, circularSection.v1E.Y);
            Assert.AreEqual(135, (circularSection.v1E - circularSection.M).Angle);

            Assert.AreEqual(-Convert.ToDouble(calc.a) / 2 - 1, circularSection.v2E.X);
            Assert.AreEqual(Convert.ToDouble(calc.b) / 2, circularSection.v2E.Y);
            Assert.AreEqual(0, circularSection.r1);
            Assert.AreEqual(calc.CircularRingWidths.Sum() * 2, circularSection.r2);

            // The bottom-left sector runs from 225 degrees to v2E at (-251, -150), which points
            // left.
            circularSection = resultList[2] as CircularSection;
            Assert.AreEqual(-Convert.ToDouble(calc.a) / 2, circularSection.M.X);
            Assert.AreEqual(-Convert.ToDouble(calc.b) / 2, circularSection.M.Y);

            Assert.AreEqual(-Convert.ToDouble(calc.a) / 2 - Convert.ToDouble(1), circularSection.v1E.X);
            Assert.AreEqual(-Convert.ToDouble(calc.b) / 2 - 1, circularSection.v1E.Y);
            Assert.AreEqual(225, (circularSection.v1E - circularSection.M).Angle);

            Assert.AreEqual(-Convert.ToDouble(calc.a) / 2 - 1, circularSection.v2E.X);
            Assert.AreEqual(-Convert.ToDouble(calc.b) / 2, circularSection.v2E.Y);
            Assert.AreEqual(0, circularSection.r1);
            Assert.AreEqual(calc.CircularRingWidths.Sum() * 2, circularSection.r2);

            // Right mirrors Left across the y axis: every x value changes sign while y values and
            // list order stay the same.
            calc.PositionOfEdge = Pririra.Contracts.EPositionOfEdge.Right;

            resultList = privateCalc.Invoke("CreateDeductionsCase3", Array.Empty<object>()) as List<Contracts.ICircularRingSection>;
            Assert.AreEqual(3, resultList.Count);

            rectangleSection = resultList[0] as RectangleSection;
            Assert.AreEqual(Convert.ToDouble(calc.a) / 2, rectangleSection.p1.X, 0.0001);
            Assert.AreEqual(-Convert.ToDouble(calc.b) / 2, rectangleSection.p1.Y, 0.0001);

            // With c = 100 the strip is expected from (250, -150) to (350, 150).
            Assert.AreEqual(Convert.ToDouble(calc.a) / 2 + calc.c, rectangleSection.p2.X, 0.0001);
            Assert.AreEqual(Convert.ToDouble(calc.b) / 2, rectangleSection.p2.Y, 0.0001);

            circularSection = resultList[1] as CircularSection;
            Assert.AreEqual(Convert.ToDouble(calc.a) / 2, circularSection.M.X);
            Assert.AreEqual(Convert.ToDouble(calc.b) / 2, circularSection.M.Y);

            Assert.AreEqual(Convert.ToDouble(calc.a) / 2 + Convert.ToDouble(1), circularSection.v1E.X);
            Assert.AreEqual(Convert.ToDouble(calc.b) / 2 + 1, circularSection.v1E.Y);
            Assert.AreEqual(45, (circularSection.v1E - circularSection.M).Angle);

            // v2E now points right from M, at (251, 150), which is 0 degrees.
            Assert.AreEqual(Convert.ToDouble(calc.a) / 2 + 1, circularSection.v2E.X);
            Assert.AreEqual(Convert.ToDouble(calc.b) / 2, circularSection.v2E.Y);
            Assert.AreEqual(0, circularSection.r1);
            Assert.AreEqual(calc.CircularRingWidths.Sum() * 2, circularSection.r2);

            circularSection = resultList[2] as CircularSection;
            Assert.AreEqual(Convert.ToDouble(calc.a) / 2, circularSection.M.X);
            Assert.AreEqual(-Convert.ToDouble(calc.b) / 2, circularSection.M.Y);

            Assert.AreEqual(Convert.ToDouble(calc.a) / 2 + Convert.ToDouble(1), circularSection.v1E.X);
            Assert.AreEqual(-Convert.ToDouble(calc.b) / 2 - 1, circularSection.v1E.Y);
            Assert.AreEqual(315, (circularSection.v1E - circularSection.M).Angle);

            Assert.AreEqual(Convert.ToDouble(calc.a) / 2 + 1, circularSection.v2E.X);
            Assert.AreEqual(-Convert.ToDouble(calc.b) / 2, circularSection.v2E.Y);
            Assert.AreEqual(0, circularSection.r1);
            Assert.AreEqual(calc.CircularRingWidths.Sum() * 2, circularSection.r2);
        }

        /// <summary>
        /// Case 4 combines Top and Left by bitwise OR. The result is expected to hold a top strip,
        /// a left strip and three corner sectors.
        /// </summary>
        [TestMethod]
        [TestCategory("FDB II")]
        public void CreateDeductionsCase4Test_LeftTop()
        {
            var calc = new ReinforcementCalculation();

            calc.GeoCase = 4;
            calc.a = 500;
            calc.a1 = calc.a;
            calc.b = 300;
            calc.b1 = calc.b;
            calc.c = 100;
            // With c = 100 and e = 200, both strips have depth: the top strip reaches y = 350 and
            // the left strip reaches x = -350.
            calc.e = 200;
            calc.CircularRingWidths = new List<double> { 300, 200, 200, 200, 200, 200, 100 };

            var privateCalc = new Microsoft.VisualStudio.TestTools.UnitTesting.PrivateObject(calc);

            calc.PositionOfEdge = Pririra.Contracts.EPositionOfEdge.Top | Pririra.Contracts.EPositionOfEdge.Left;

            var resultList = privateCalc.Invoke("CreateDeductionsCase4", Array.Empty<object>()) as List<Contracts.ICircularRingSection>;
            // Five entries in this order: top strip, top-right sector, left strip, bottom-left
            // sector, and the top-left sector shared by both strips.
            Assert.AreEqual(5, resultList.Count);

            var rectangleSection = resultList[0] as RectangleSection;

            Assert.AreEqual(-Convert.ToDouble(calc.a) / 2, rectangleSection.p1.X, 0.0001);
            Assert.AreEqual(Convert.ToDouble(calc.b) / 2, rectangleSection.p1.Y, 0.0001);

            Assert.AreEqual(Convert.ToDouble(calc.a) / 2, rectangleSection.p2.X, 0.0001);
            Assert.AreEqual(Convert.ToDouble(calc.b) / 2 + calc.e, rectangleSection.p2.Y, 0.0001);

            // Only the top-right corner, away from the left strip, gets the 45-to-90-degree sector
            // seen in case 2.
            var circularSection = resultList[1] as CircularSection;
            Assert.AreEqual(Convert.ToDouble(calc.a) / 2, circularSection.M.X);
            Assert.AreEqual(Convert.ToDouble(calc.b) / 2, circularSection.M.Y);

            Assert.AreEqual(Convert.ToDouble(calc.a) / 2 + Convert.ToDouble(1), circularSection.v1E.X);
            Assert.AreEqual(Convert.ToDouble(calc.b) / 2 + 1, circularSection.v1E.Y);
            Assert.AreEqual(45, (circularSection.v1E - circularSection.M).Angle);

            Assert.AreEqual(Convert.ToDouble(calc.a) / 2, circularSection.v2E.X);
            Assert.AreEqual(Convert.ToDouble(calc.b) / 2 + 1, circularSection.v2E.Y);
            Assert.AreEqual(0, circularSection.r1);
            Assert.AreEqual(calc.CircularRingWidths.Sum() * 2, circularSection.r2);

            // The left strip is the same as in case 3 Left, because it depends only on c, a and b.
            rectangleSection = resultList[2] as RectangleSection;
            Assert.AreEqual(-Convert.ToDouble(calc.a) / 2 - calc.c, rectangleSection.p1.X, 0.0001);
            Assert.AreEqual(-Convert.ToDouble(calc.b) / 2, rectangleSection.p1.Y, 0.0001);

            Assert.AreEqual(-Convert.ToDouble(calc.a) / 2, rectangleSection.p2.X, 0.0001);
            Assert.AreEqual(Convert.ToDouble(calc.b) / 2, rectangleSection.p2.Y, 0.0001);

            // The bottom-left sector runs from 225 to 180 degrees, as in case 3 Left.
            circularSection = resultList[3] as CircularSection;
            Assert.AreEqual(-Convert.ToDouble(calc.a) / 2, circularSection.M.X);
            Assert.AreEqual(-Convert.ToDouble(calc.b) / 2, circularSection.M.Y);

            Assert.AreEqual(-Convert.ToDouble(calc.a) / 2 - Convert.ToDouble(1), circularSection.v1E.X);
            Assert.AreEqual(-Convert.ToDouble(calc.b) / 2 - 1, circularSection.v1E.Y);
            Assert.AreEqual(225, (circularSection.v1E - circularSection.M).Angle);

            Assert.AreEqual(-Convert.ToDouble(calc.a) / 2 - 1, circularSection.v2E.X);
            Assert.AreEqual(-Convert.ToDouble(calc.b) / 2, circularSection.v2E.Y);
            Assert.AreEqual(0, circularSection.r1);
            Assert.AreEqual(calc.CircularRingWidths.Sum() * 2, circularSection.r2);

            // The shared corner (-250, 150) gets one sector from v1E at 180 degrees to v2E at 90
            // degrees. It covers the whole quarter between the two strips, rather than the
            // 45-degree pieces each strip gets alone.
            circularSection = resultList[4] as CircularSection;
            Assert.AreEqual(-Convert.ToDouble(calc.a) / 2, circularSection.M.X);
            Assert.AreEqual(Convert.ToDouble(calc.b) / 2, circularSection.M.Y);

            Assert.AreEqual(-Convert.ToDouble(calc.a) / 2 - Convert.ToDouble(1), circularSection.v1E.X);
            Assert.AreEqual(Convert.ToDouble(calc.b) / 2, circularSection.v1E.Y);
            Assert.AreEqual(180, (circularSection.v1E - circularSection.M).Angle);

            Assert.AreEqual(-Convert.ToDouble(calc.a) / 2, circularSection.v2E.X);
            Assert.AreEqual(Convert.ToDouble(calc.b) / 2 + 1, circularSection.v2E.Y);
            Assert.AreEqual(0, circularSection.r1);
            Assert.AreEqual(calc.CircularRingWidths.Sum() * 2, circularSection.r2);
        }


        /// <summary>
        /// Same dimensions with Bottom and Left. The first strip drops below the box and every
        /// corner role mirrors across the x axis, while the list order matches the LeftTop test.
        /// </summary>
        [TestMethod]
        [TestCategory("FDB II")]
        public void CreateDeductionsCase4Test_LeftBottom()
        {
            var calc = new ReinforcementCalculation();

            calc.GeoCase = 4;
            calc.a = 500;
            calc.a1 = calc.a;
            calc.b = 300;
            calc.b1 = calc.b;
            calc.c = 100;
            calc.e = 200;
            calc.CircularRingWidths = new List<double> { 300, 200, 200, 200, 200, 200, 100 };

            var privateCalc = new Microsoft.VisualStudio.TestTools.UnitTesting.PrivateObject(calc);

            calc.PositionOfEdge = Pririra.Contracts.EPositionOfEdge.Bottom | Pririra.Contracts.EPositionOfEdge.Left;

            var resultList = privateCalc.Invoke("CreateDeductionsCase4", Array.Empty<object>()) as List<Contracts.ICircularRingSection>;
            Assert.AreEqual(5, resultList.Count);

            var rectangleSection = resultList[0] as RectangleSection;

            // With e = 200 the bottom strip is expected from (-250, -350) to (250, -150).
            Assert.AreEqual(-Convert.ToDouble(calc.a) / 2, rectangleSection.p1.X, 0.0001);
            Assert.AreEqual(-Convert.ToDouble(calc.b) / 2 - calc.e, rectangleSection.p1.Y, 0.0001);

            Assert.AreEqual(Convert.ToDouble(calc.a) / 2, rectangleSection.p2.X, 0.0001);
            Assert.AreEqual(-Convert.ToDouble(calc.b) / 2, rectangleSection.p2.Y, 0.0001);

            // The far corner is now (250, -150), with a sector from 315 to 270 degrees.
            var circularSection = resultList[1] as CircularSection;
            Assert.AreEqual(Convert.ToDouble(calc.a) / 2, circularSection.M.X);
            Assert.AreEqual(-Convert.ToDouble(calc.b) / 2, circularSection.M.Y);

            Assert.AreEqual(Convert.ToDouble(calc.a) / 2 + Convert.ToDouble(1), circularSection.v1E.X);
            Assert.AreEqual(-Convert.ToDouble(calc.b) / 2 - 1, circularSection.v1E.Y);
            Assert.AreEqual(315, (circularSection.v1E - circularSection.M).Angle);

            Assert.AreEqual(Convert.ToDouble(calc.a) / 2, circularSection.v2E.X);
            Assert.AreEqual(-Convert.ToDouble(calc.b) / 2 - 1, circularSection.v2E.Y);
            Assert.AreEqual(0, circularSection.r1);
            Assert.AreEqual(calc.CircularRingWidths.Sum() * 2, circularSection.r2);

            // The left strip is unchanged from the LeftTop test, because the vertical edge flag
            // does not affect it.
            rectangleSection = resultList[2] as RectangleSection;
            Assert.AreEqual(-Convert.ToDouble(calc.a) / 2 - calc.c, rectangleSection.p1.X, 0.0001);
            Assert.AreEqual(-Convert.ToDouble(calc.b) / 2, rectangleSection.p1.Y, 0.0001);

            Assert.AreEqual(-Convert.ToDouble(calc.a) / 2, rectangleSection.p2.X, 0.0001);
            Assert.AreEqual(Convert.ToDouble(calc.b) / 2, rectangleSection.p2.Y, 0.0001);

            // The top-left corner now holds the free end of the left strip, with a sector from 135
            // to 180 degrees.
            circularSection = resultList[3] as CircularSection;
            Assert.AreEqual(-Convert.ToDouble(calc.a) / 2, circularSection.M.X);
            Assert.AreEqual(Convert.ToDouble(calc.b) / 2, circularSection.M.Y);

            Assert.AreEqual(-Convert.ToDouble(calc.a) / 2 - Convert.ToDouble(1), circularSection.v1E.X);
            Assert.AreEqual(Convert.ToDouble(calc.b) / 2 + 1, circularSection.v1E.Y);
            Assert.AreEqual(135, (circularSection.v1E - circularSection.M).Angle);

            Assert.AreEqual(-Convert.ToDouble(calc.a) / 2 - 1, circularSection.v2E.X);
            Assert.AreEqual(Convert.ToDouble(calc.b) / 2, circularSection.v2E.Y);
            Assert.AreEqual(0, circularSection.r1);
            Assert.AreEqual(calc.CircularRingWidths.Sum() * 2, circularSection.r2);

            // The shared corner (-250, -150) gets a sector from 180 to 270 degrees.
            circularSection = resultList[4] as CircularSection;
            Assert.AreEqual(-Convert.ToDouble(calc.a) / 2, circularSection.M.X);
            Assert.AreEqual(-Convert.ToDouble(calc.b) / 2, circularSection.M.Y);

            Assert.AreEqual(-Convert.ToDouble(calc.a) / 2 - Convert.ToDouble(1), circularSection.v1E.X);
            Assert.AreEqual(-Convert.ToDouble(calc.b) / 2, circularSection.v1E.Y);
            Assert.AreEqual(180, (circularSection.v1E - circularSection.M).Angle);

            Assert.AreEqual(-Convert.ToDouble(calc.a) / 2, circularSection.v2E.X);
            Assert.AreEqual(-Convert.ToDouble(calc.b) / 2 - 1, circularSection.v2E.Y);
            // Only this test also checks the Angle of v2E, pinning the sector's second boundary at
            // 270 degrees.
            Assert.AreEqual(270, (circularSection.v2E - circularSection.M).Angle);
            Assert.AreEqual(0, circularSection.r1);
            Assert.AreEqual(calc.CircularRingWidths.Sum() * 2, circularSection.r2);
        }
    }
}
