/*
 * Checks a slab calculation object in three layers: its input properties keep plain assignments,
 * its blade column flags and reduced side lengths a1 and b1 come out as expected for each GeoCase,
 * and its u0 and ucrit results match fixed reference values. Every test builds a fresh
 * CalculationEU with an object initializer, calls Start, asserts, then changes one or two inputs
 * on the same instance and calls Start again. The expected values after each change therefore rely
 * on Start working from the current inputs each time it is called. The tests in the first region
 * never call Start and only read back what they set.
 */
using System;
using Microsoft.VisualStudio.TestTools.UnitTesting;

namespace Pririra.Calculation.ETA.Test
{
    /// <summary>
    /// Each test method creates its own CalculationEU, so no state passes between tests and they
    /// can run in any order. All of them carry the same test category, so they can be selected
    /// together.
    /// </summary>
    [TestClass]
    public class SimpleUnitTest
    {

        #region Tests.Parameters

        /// <summary>
        /// Only the property round-trip is checked. No calculation runs, so any value the setter
        /// accepts will pass.
        /// </summary>
        [TestMethod, TestCategory("FDB II")]
        public void TestMethodGeoCase()
        {
            CalculationEU calc = new CalculationEU
            {
                GeoCase = 1
            };
            Assert.AreEqual(1, calc.GeoCase);
            calc.GeoCase = 2;
            Assert.AreEqual(2, calc.GeoCase);
            calc.GeoCase = 3;
            Assert.AreEqual(3, calc.GeoCase);
        }

        [TestMethod, TestCategory("FDB II")]
        public void TestMethodSlab()
        {
            // The six slab dimensions are set one at a time without Start. The d = 280 used here
            // is also the d from which every later test derives its 3·d = 840 blade column
            // threshold.
            CalculationEU calc = new CalculationEU
            {
                h = 320
            };
            Assert.AreEqual(320, calc.h);
            calc.d = 280;
            Assert.AreEqual(280, calc.d);
            calc.a = 500;
            Assert.AreEqual(500, calc.a);
            calc.b = 300;
            Assert.AreEqual(300, calc.b);
            calc.c = 420;
            Assert.AreEqual(420, calc.c);
            calc.e = 270;
            Assert.AreEqual(270, calc.e);
        }

        [TestMethod, TestCategory("FDB II")]
        public void TestMethodLoads()
        {
            // VEd, p and Beta are only stored and read back. The exact double comparisons hold
            // because no arithmetic touches the values.
            CalculationEU calc = new CalculationEU
            {
                VEd = 1E6
            };
            Assert.AreEqual(1E6, calc.VEd);
            calc.p = 0.002;
            Assert.AreEqual(0.002, calc.p);
            calc.Beta = 15;
            Assert.AreEqual(15, calc.Beta);
        }

        #endregion

        #region Tests.Blade Column

        /// <summary>
        /// In GeoCase 1 both sides behave alike. With d = 280, 3·d is 840. The starting sides of
        /// 500 and 300 stay below it, so neither is flagged and a1 and b1 equal a and b. The later
        /// sides of 890 (3·d + 50) and 940 (3·d + 100) lie above 840 and are expected to be
        /// flagged.
        /// </summary>
        [TestMethod, TestCategory("FDB II")]
        public void TestMethodBladeColumn_Case1()
        {
            CalculationEU calc = new CalculationEU
            {
                DesignCode = "ETA",
                GeoCase = 1,
                a = 500,
                b = 300,
                d = 280
            };
            calc.Start();
            Assert.IsFalse(calc.aIsBladeColumn);
            Assert.IsFalse(calc.bIsBladeColumn);
            Assert.IsFalse(calc.IsBladeColumn);
            Assert.AreEqual(calc.a, calc.a1);
            Assert.AreEqual(calc.b, calc.b1);
            // a becomes 940 while b stays 300. Only a is flagged, and a1 is expected to be 2·b =
            // 600, which is below 3·d = 840.
            calc.a = 3 * calc.d + 100;
            calc.Start();
            Assert.IsTrue(calc.aIsBladeColumn);
            Assert.IsFalse(calc.bIsBladeColumn);
            Assert.IsTrue(calc.IsBladeColumn);
            Assert.AreEqual(2 * calc.b, calc.a1);
            Assert.AreEqual(calc.b, calc.b1);
            // b becomes 890 while a is still 940. Both are flagged and both are expected to shrink
            // to 3·d = 840; here 2·b would be 1780.
            calc.b = 3 * calc.d + 50;
            calc.Start();
            Assert.IsTrue(calc.aIsBladeColumn);
            Assert.IsTrue(calc.bIsBladeColumn);
            Assert.IsTrue(calc.IsBladeColumn);
            Assert.AreEqual(3 * calc.d, calc.a1);
            Assert.AreEqual(3 * calc.d, calc.b1);
            // The roles are swapped (a = 300, b = 940), mirroring the second step: b1 is expected
            // as 2·a = 600.
            calc.a = 300;
            calc.b = 3 * calc.d + 100;
            calc.Start();
            Assert.IsFalse(calc.aIsBladeColumn);
            Assert.IsTrue(calc.bIsBladeColumn);
            Assert.IsTrue(calc.IsBladeColumn);
            Assert.AreEqual(calc.a, calc.a1);
            Assert.AreEqual(2 * calc.a, calc.b1);
            // a = 890 and b = 940 mirror the third step, so both sides are reduced to 840.
            calc.a = 3 * calc.d + 50;
            calc.Start();
            Assert.IsTrue(calc.aIsBladeColumn);
            Assert.IsTrue(calc.bIsBladeColumn);
            Assert.IsTrue(calc.IsBladeColumn);
            Assert.AreEqual(3 * calc.d, calc.a1);
            Assert.AreEqual(3 * calc.d, calc.b1);
        }

        /// <summary>
        /// GeoCase 2 only ever flags a; b is never flagged, even at 940. With a = 940 and b = 890,
        /// a1 is 3·d = 840 while b1 stays 890.
        /// </summary>
        [TestMethod, TestCategory("FDB II")]
        public void TestMethodBladeColumn_Case2()
        {
            CalculationEU calc = new CalculationEU
            {
                DesignCode = "ETA",
                GeoCase = 2,
                a = 500,
                b = 300,
                d = 280
            };
            calc.Start();
            Assert.IsFalse(calc.aIsBladeColumn);
            Assert.IsFalse(calc.bIsBladeColumn);
            Assert.IsFalse(calc.IsBladeColumn);
            Assert.AreEqual(calc.a, calc.a1);
            Assert.AreEqual(calc.b, calc.b1);
            calc.a = 3 * calc.d + 100;
            calc.Start();
            Assert.IsTrue(calc.aIsBladeColumn);
            Assert.IsFalse(calc.bIsBladeColumn);
            Assert.IsTrue(calc.IsBladeColumn);
            Assert.AreEqual(2 * calc.b, calc.a1);
            Assert.AreEqual(calc.b, calc.b1);
            calc.b = 3 * calc.d + 50;
            calc.Start();
            Assert.IsTrue(calc.aIsBladeColumn);
            Assert.IsFalse(calc.bIsBladeColumn);
            Assert.IsTrue(calc.IsBladeColumn);
            Assert.AreEqual(3 * calc.d, calc.a1);
            Assert.AreEqual(calc.b, calc.b1);
            // With a = 300 and b = 940, no flag is raised at all, unlike GeoCase 1, so
            // IsBladeColumn stays false.
            calc.a = 300;
            calc.b = 3 * calc.d + 100;
            calc.Start();
            Assert.IsFalse(calc.aIsBladeColumn);
            Assert.IsFalse(calc.bIsBladeColumn);
            Assert.IsFalse(calc.IsBladeColumn);
            Assert.AreEqual(calc.a, calc.a1);
            Assert.AreEqual(calc.b, calc.b1);
            calc.a = 3 * calc.d + 50;
            calc.Start();
            Assert.IsTrue(calc.aIsBladeColumn);
            Assert.IsFalse(calc.bIsBladeColumn);
            Assert.IsTrue(calc.IsBladeColumn);
            Assert.AreEqual(3 * calc.d, calc.a1);
            Assert.AreEqual(calc.b, calc.b1);
        }

        /// <summary>
        /// GeoCase 9 also flags only a, but a flagged a goes straight to 3·d. At a = 940 and b =
        /// 300 the expected a1 is 840, where GeoCase 1 expects 2·b = 600.
        /// </summary>
        [TestMethod, TestCategory("FDB II")]
        public void TestMethodBladeColumn_Case9()
        {
            CalculationEU calc = new CalculationEU
            {
                DesignCode = "ETA",
                GeoCase = 9,
                a = 500,
                b = 300,
                d = 280
            };
            calc.Start();
            Assert.IsFalse(calc.aIsBladeColumn);
            Assert.IsFalse(calc.bIsBladeColumn);
            Assert.IsFalse(calc.IsBladeColumn);
            Assert.AreEqual(calc.a, calc.a1);
            Assert.AreEqual(calc.b, calc.b1);
            calc.a = 3 * calc.d + 100;
            calc.Start();
            Assert.IsTrue(calc.aIsBladeColumn);
            Assert.IsFalse(calc.bIsBladeColumn);
            Assert.IsTrue(calc.IsBladeColumn);
            Assert.AreEqual(3 * calc.d, calc.a1);
            Assert.AreEqual(calc.b, calc.b1);
            calc.b = 3 * calc.d + 50;
            calc.Start();
            Assert.IsTrue(calc.aIsBladeColumn);
            Assert.IsFalse(calc.bIsBladeColumn);
            Assert.IsTrue(calc.IsBladeColumn);
            Assert.AreEqual(3 * calc.d, calc.a1);
            Assert.AreEqual(calc.b, calc.b1);
            calc.a = 300;
            calc.b = 3 * calc.d + 100;
            calc.Start();
            Assert.IsFalse(calc.aIsBladeColumn);
            Assert.IsFalse(calc.bIsBladeColumn);
            Assert.IsFalse(calc.IsBladeColumn);
            Assert.AreEqual(calc.a, calc.a1);
            Assert.AreEqual(calc.b, calc.b1);
            calc.a = 3 * calc.d + 50;
            calc.Start();
            Assert.IsTrue(calc.aIsBladeColumn);
            Assert.IsFalse(calc.bIsBladeColumn);
            Assert.IsTrue(calc.IsBladeColumn);
            Assert.AreEqual(3 * calc.d, calc.a1);
            Assert.AreEqual(calc.b, calc.b1);
        }

        /// <summary>
        /// GeoCase 3 is GeoCase 2 with the roles of a and b swapped: only b is ever flagged, and
        /// the start uses a = 300, b = 500. b = 940 with a = 300 gives b1 = 2·a = 600; once a is
        /// 890, b1 is 3·d = 840.
        /// </summary>
        [TestMethod, TestCategory("FDB II")]
        public void TestMethodBladeColumn_Case3()
        {
            CalculationEU calc = new CalculationEU
            {
                DesignCode = "ETA",
                GeoCase = 3,
                a = 300,
                b = 500,
                d = 280
            };
            calc.Start();
            Assert.IsFalse(calc.aIsBladeColumn);
            Assert.IsFalse(calc.bIsBladeColumn);
            Assert.IsFalse(calc.IsBladeColumn);
            Assert.AreEqual(calc.a, calc.a1);
            Assert.AreEqual(calc.b, calc.b1);
            calc.b = 3 * calc.d + 100;
            calc.Start();
            Assert.IsFalse(calc.aIsBladeColumn);
            Assert.IsTrue(calc.bIsBladeColumn);
            Assert.IsTrue(calc.IsBladeColumn);
            Assert.AreEqual(calc.a, calc.a1);
            Assert.AreEqual(2 * calc.a, calc.b1);
            calc.a = 3 * calc.d + 50;
            calc.Start();
            Assert.IsFalse(calc.aIsBladeColumn);
            Assert.IsTrue(calc.bIsBladeColumn);
            Assert.IsTrue(calc.IsBladeColumn);
            Assert.AreEqual(calc.a, calc.a1);
            Assert.AreEqual(3 * calc.d, calc.b1);
            // With a = 940 and b = 300, a long a on its own raises no flag in this case.
            calc.a = 3 * calc.d + 100;
            calc.b = 300;
            calc.Start();
            Assert.IsFalse(calc.aIsBladeColumn);
            Assert.IsFalse(calc.bIsBladeColumn);
            Assert.IsFalse(calc.IsBladeColumn);
            Assert.AreEqual(calc.a, calc.a1);
            Assert.AreEqual(calc.b, calc.b1);
            calc.b = 3 * calc.d + 50;
            calc.Start();
            Assert.IsFalse(calc.aIsBladeColumn);
            Assert.IsTrue(calc.bIsBladeColumn);
            Assert.IsTrue(calc.IsBladeColumn);
            Assert.AreEqual(calc.a, calc.a1);
            Assert.AreEqual(3 * calc.d, calc.b1);
        }

        /// <summary>
        /// In GeoCase 10 the expected flags show at most one side flagged, the longer one. a = 940
        /// with b = 300 gives a1 = 2·b = 600, as in GeoCase 1.
        /// </summary>
        [TestMethod, TestCategory("FDB II")]
        public void TestMethodBladeColumn_Case10()
        {
            CalculationEU calc = new CalculationEU
            {
                DesignCode = "ETA",
                GeoCase = 10,
                a = 500,
                b = 300,
                d = 280
            };
            calc.Start();
            Assert.IsFalse(calc.aIsBladeColumn);
            Assert.IsFalse(calc.bIsBladeColumn);
            Assert.IsFalse(calc.IsBladeColumn);
            Assert.AreEqual(calc.a, calc.a1);
            Assert.AreEqual(calc.b, calc.b1);
            calc.a = 3 * calc.d + 100;
            calc.Start();
            Assert.IsTrue(calc.aIsBladeColumn);
            Assert.IsFalse(calc.bIsBladeColumn);
            Assert.IsTrue(calc.IsBladeColumn);
            Assert.AreEqual(2 * calc.b, calc.a1);
            Assert.AreEqual(calc.b, calc.b1);
            // With b = 890 and a = 940, only a stays flagged. a1 is expected to equal b (890), not
            // 3·d = 840.
            calc.b = 3 * calc.d + 50;
            calc.Start();
            Assert.IsTrue(calc.aIsBladeColumn);
            Assert.IsFalse(calc.bIsBladeColumn);
            Assert.IsTrue(calc.IsBladeColumn);
            Assert.AreEqual(calc.b, calc.a1);
            Assert.AreEqual(calc.b, calc.b1);
            // With a = 300 and b = 940, b is now the longer side, so b is flagged and b1 = 2·a =
            // 600.
            calc.a = 300;
            calc.b = 3 * calc.d + 100;
            calc.Start();
            Assert.IsFalse(calc.aIsBladeColumn);
            Assert.IsTrue(calc.bIsBladeColumn);
            Assert.IsTrue(calc.IsBladeColumn);
            Assert.AreEqual(calc.a, calc.a1);
            Assert.AreEqual(2 * calc.a, calc.b1);
            // With a = 890 and b = 940, b1 is expected to equal a (890), mirroring the step with
            // the sides reversed.
            calc.a = 3 * calc.d + 50;
            calc.Start();
            Assert.IsFalse(calc.aIsBladeColumn);
            Assert.IsTrue(calc.bIsBladeColumn);
            Assert.IsTrue(calc.IsBladeColumn);
            Assert.AreEqual(calc.a, calc.a1);
            Assert.AreEqual(calc.a, calc.b1);
        }

        #endregion

        #region Tests.ucrit

        /// <summary>
        /// Reference values are compared with an absolute tolerance of 0.0001. In each step, ucrit
        /// minus the u0 expected for the same inputs in TestMethod_u0_Case1 is 3518.58 (5118.58 −
        /// 1600, 5318.58 − 1800, 6878.58 − 3360), so ucrit here moves exactly with u0.
        /// </summary>
        [TestMethod, TestCategory("FDB II")]
        public void TestMethod_ucrit_Case1()
        {
            CalculationEU calc = new CalculationEU
            {
                DesignCode = "ETA",
                GeoCase = 1,
                a = 500,
                b = 300,
                d = 280
            };
            calc.Start();
            Assert.AreEqual(5118.583772020569, calc.ucrit, 0.0001);
            // a = 1500 exceeds 3·d = 840, so by the blade column tests a1 becomes 2·b = 600. ucrit
            // grows by 200, as u0 does from 1600 to 1800.
            calc.a = 1500;
            calc.Start();
            Assert.AreEqual(5318.583772020569, calc.ucrit, 0.0001);
            // b = 1000 is flagged as well and both sides become 840. ucrit rises by 1560, matching
            // u0 going from 1800 to 3360 = 4·840.
            calc.b = 1000;
            calc.Start();
            Assert.AreEqual(6878.58377202057, calc.ucrit, 0.0001);
        }

        /// <summary>
        /// GeoCase 2 adds e. Raising a from 500 to 600 adds 100 to ucrit, half of the 200 the same
        /// kind of change gives in GeoCase 1. Raising e from 200 to 1200 (with a = 600) lifts ucrit
        /// to 5318.58, the value GeoCase 1 gives when a1 is 600 and b is 300.
        /// </summary>
        [TestMethod, TestCategory("FDB II")]
        public void TestMethod_ucrit_Case2()
        {
            CalculationEU calc = new CalculationEU
            {
                DesignCode = "ETA",
                GeoCase = 2,
                a = 500,
                b = 300,
                e = 200,
                d = 280
            };
            calc.Start();
            Assert.AreEqual(3259.29188601028, calc.ucrit, 0.0001);
            calc.a = 600;
            calc.Start();
            Assert.AreEqual(3359.29188601028, calc.ucrit, 0.0001);
            calc.e = 1200;
            calc.Start();
            Assert.AreEqual(5318.58377202057, calc.ucrit, 0.0001);
        }

        /// <summary>
        /// GeoCase 3 is GeoCase 2 with a and b swapped and c in place of e. Each step expects the
        /// same number as the matching step there: 3259.29, then +100, then 5318.58.
        /// </summary>
        [TestMethod, TestCategory("FDB II")]
        public void TestMethod_ucrit_Case3()
        {
            CalculationEU calc = new CalculationEU
            {
                DesignCode = "ETA",
                GeoCase = 3,
                a = 300,
                b = 500,
                c = 200,
                d = 280
            };
            calc.Start();
            Assert.AreEqual(3259.29188601028, calc.ucrit, 0.0001);
            calc.b = 600;
            calc.Start();
            Assert.AreEqual(3359.29188601028, calc.ucrit, 0.0001);
            calc.c = 1200;
            calc.Start();
            Assert.AreEqual(5318.58377202057, calc.ucrit, 0.0001);
        }

        /// <summary>
        /// GeoCase 4 uses both c and e. c = 1500 alone gives 3259.29, the starting value of GeoCase
        /// 2 and 3. c = 1800 with e = 2000 gives 5118.58, the GeoCase 1 value for the same a and b.
        /// The last step (c = 400, e = 1800) lands 600 above 3259.29.
        /// </summary>
        [TestMethod, TestCategory("FDB II")]
        public void TestMethod_ucrit_Case4()
        {
            CalculationEU calc = new CalculationEU
            {
                DesignCode = "ETA",
                GeoCase = 4,
                a = 500,
                b = 300,
                c = 400,
                e = 200,
                d = 280
            };
            calc.Start();
            Assert.AreEqual(2279.64594300514, calc.ucrit, 0.0001);
            calc.c = 1500;
            calc.Start();
            Assert.AreEqual(3259.29188601028, calc.ucrit, 0.0001);
            calc.c = 1800;
            calc.e = 2000;
            calc.Start();
            Assert.AreEqual(5118.58377202057, calc.ucrit, 0.0001);
            calc.c = 400;
            calc.e = 1800;
            calc.Start();
            Assert.AreEqual(3859.29188601028, calc.ucrit, 0.0001);
        }

        /// <summary>
        /// GeoCase 5 has a single check. Subtracting the u0 of π·500 (1570.80) leaves the same
        /// 3518.58 offset seen in GeoCase 1.
        /// </summary>
        [TestMethod, TestCategory("FDB II")]
        public void TestMethod_ucrit_Case5()
        {
            CalculationEU calc = new CalculationEU
            {
                DesignCode = "ETA",
                GeoCase = 5,
                a = 500,
                b = 300,
                d = 280
            };
            calc.Start();
            Assert.AreEqual(5089.38009881547, calc.ucrit, 0.0001);
        }

        /// <summary>
        /// GeoCase 6 with e = 200 gives 3444.69. Raising e to 1800 reaches exactly the GeoCase 5
        /// result for the same a, b and d.
        /// </summary>
        [TestMethod, TestCategory("FDB II")]
        public void TestMethod_ucrit_Case6()
        {
            CalculationEU calc = new CalculationEU
            {
                DesignCode = "ETA",
                GeoCase = 6,
                a = 500,
                b = 300,
                d = 280,
                e = 200
            };
            calc.Start();
            Assert.AreEqual(3444.69004940773, calc.ucrit, 0.0001);
            calc.e = 1800;
            calc.Start();
            Assert.AreEqual(5089.38009881547, calc.ucrit, 0.0001);
        }

        /// <summary>
        /// GeoCase 7 follows the pattern of GeoCase 4. c = 1500 gives the GeoCase 6 result for e =
        /// 200, and c = 1800 with e = 2000 gives the GeoCase 5 result. The last step sits 400 above
        /// 3444.69.
        /// </summary>
        [TestMethod, TestCategory("FDB II")]
        public void TestMethod_ucrit_Case7()
        {
            CalculationEU calc = new CalculationEU
            {
                DesignCode = "ETA",
                GeoCase = 7,
                a = 500,
                b = 300,
                c = 400,
                e = 200,
                d = 280
            };
            calc.Start();
            Assert.AreEqual(2372.34502470387, calc.ucrit, 0.0001);
            calc.c = 1500;
            calc.Start();
            Assert.AreEqual(3444.69004940773, calc.ucrit, 0.0001);
            calc.c = 1800;
            calc.e = 2000;
            calc.Start();
            Assert.AreEqual(5089.38009881547, calc.ucrit, 0.0001);
            calc.c = 400;
            calc.e = 1800;
            calc.Start();
            Assert.AreEqual(3844.69004940773, calc.ucrit, 0.0001);
        }

        /// <summary>
        /// In GeoCase 8, b changes from 300 to 250 with a fixed at 420, and ucrit is expected to
        /// stay the same, so the result follows a here. The u0 test for this case likewise expects
        /// 4·a.
        /// </summary>
        [TestMethod, TestCategory("FDB II")]
        public void TestMethod_ucrit_Case8()
        {
            CalculationEU calc = new CalculationEU
            {
                DesignCode = "ETA",
                GeoCase = 8,
                a = 420,
                b = 300,
                d = 280
            };
            calc.Start();
            Assert.AreEqual(1719.64594300514, calc.ucrit, 0.0001);
            calc.a = 420;
            calc.b = 250;
            calc.d = 280;
            calc.Start();
            Assert.AreEqual(1719.64594300514, calc.ucrit, 0.0001);
        }

        /// <summary>
        /// In GeoCase 9, dropping b from 420 to 300 lowers ucrit by 240, the same drop u0 shows
        /// from 1680 to 1440.
        /// </summary>
        [TestMethod, TestCategory("FDB II")]
        public void TestMethod_ucrit_Case9()
        {
            CalculationEU calc = new CalculationEU
            {
                DesignCode = "ETA",
                GeoCase = 9,
                a = 420,
                b = 420,
                d = 280
            };
            calc.Start();
            Assert.AreEqual(3019.29188601028, calc.ucrit, 0.0001);
            calc.a = 420;
            calc.b = 300;
            calc.d = 280;
            calc.Start();
            Assert.AreEqual(2779.29188601028, calc.ucrit, 0.0001);
        }

        /// <summary>
        /// GeoCase 10 checks both orientations: 500 × 300 and 300 × 500 give the same 4861.06, so
        /// the expected result is symmetric in a and b. Raising the longer side from 500 to 600
        /// adds 200. At 1500 the value is the same as at 600, because the blade column test caps
        /// that side at 2·300. Every ucrit here is 3518.58 above the matching u0.
        /// </summary>
        [TestMethod, TestCategory("FDB II")]
        public void TestMethod_ucrit_Case10()
        {
            CalculationEU calc = new CalculationEU
            {
                DesignCode = "ETA",
                GeoCase = 10,
                a = 500,
                b = 300,
                d = 280
            };
            calc.Start();
            Assert.AreEqual(4861.06156809751, calc.ucrit, 0.0001);
            calc.a = 600;
            calc.Start();
            Assert.AreEqual(5061.06156809751, calc.ucrit, 0.0001);
            calc.a = 1500;
            calc.Start();
            Assert.AreEqual(5061.06156809751, calc.ucrit, 0.0001);
            // At 1500 × 1000 only the longer side is flagged and reduced to the shorter one, so
            // the result is that of a 1000 × 1000 section.
            calc.b = 1000;
            calc.Start();
            Assert.AreEqual(6660.17642561036, calc.ucrit, 0.0001);
            calc.a = 300;
            calc.b = 500;
            calc.Start();
            Assert.AreEqual(4861.06156809751, calc.ucrit, 0.0001);
            calc.b = 600;
            calc.Start();
            Assert.AreEqual(5061.06156809751, calc.ucrit, 0.0001);
            calc.b = 1500;
            calc.Start();
            Assert.AreEqual(5061.06156809751, calc.ucrit, 0.0001);
            calc.a = 1000;
            calc.Start();
            Assert.AreEqual(6660.17642561036, calc.ucrit, 0.0001);
        }

        #endregion

        #region Tests.u0

        /// <summary>
        /// For the unflagged start, GeoCase 1 u0 is written as 2·a + 2·b. At a = 1500, the expected
        /// 1800 equals 2·600 + 2·300 with a1 = 2·b. With b = 1000 as well, 3360 equals 4·840, both
        /// sides reduced to 3·d.
        /// </summary>
        [TestMethod, TestCategory("FDB II")]
        public void TestMethod_u0_Case1()
        {
            CalculationEU calc = new CalculationEU
            {
                DesignCode = "ETA",
                GeoCase = 1,
                a = 500,
                b = 300,
                d = 280
            };
            calc.Start();
            Assert.AreEqual(2 * 500 + 2 * 300, calc.u0, 0.0001);
            calc.a = 1500;
            calc.Start();
            Assert.AreEqual(1800, calc.u0, 0.0001);
            calc.b = 1000;
            calc.Start();
            Assert.AreEqual(3360, calc.u0, 0.0001);
        }

        /// <summary>
        /// In GeoCase 3, 1600 = 2·300 + 2·500 and 1800 = 2·300 + 2·600. Raising c to 1200 leaves u0
        /// unchanged, so c changes only ucrit.
        /// </summary>
        [TestMethod, TestCategory("FDB II")]
        public void TestMethod_u0_Case3()
        {
            CalculationEU calc = new CalculationEU
            {
                DesignCode = "ETA",
                GeoCase = 3,
                a = 300,
                b = 500,
                c = 200,
                d = 280
            };
            calc.Start();
            Assert.AreEqual(1600, calc.u0, 0.0001);
            calc.b = 600;
            calc.Start();
            Assert.AreEqual(1800, calc.u0, 0.0001);
            calc.c = 1200;
            calc.Start();
            Assert.AreEqual(1800, calc.u0, 0.0001);
        }

        /// <summary>
        /// In GeoCase 4, u0 stays 1600 = 2·500 + 2·300 whatever c and e are. It moves to 2200 =
        /// 2·500 + 2·600 only when b rises to 600.
        /// </summary>
        [TestMethod, TestCategory("FDB II")]
        public void TestMethod_u0_Case4()
        {
            CalculationEU calc = new CalculationEU
            {
                DesignCode = "ETA",
                GeoCase = 4,
                a = 500,
                b = 300,
                c = 400,
                e = 200,
                d = 280
            };
            calc.Start();
            Assert.AreEqual(1600, calc.u0, 0.0001);
            calc.c = 1500;
            calc.Start();
            Assert.AreEqual(1600, calc.u0, 0.0001);
            calc.c = 1800;
            calc.e = 2000;
            calc.Start();
            Assert.AreEqual(1600, calc.u0, 0.0001);
            calc.b = 600;
            calc.c = 400;
            calc.e = 1800;
            calc.Start();
            Assert.AreEqual(2200, calc.u0, 0.0001);
        }

        /// <summary>
        /// GeoCase 5 expects π·a, the circumference of a circle of diameter a; b plays no part.
        /// </summary>
        [TestMethod, TestCategory("FDB II")]
        public void TestMethod_u0_Case5()
        {
            CalculationEU calc = new CalculationEU
            {
                DesignCode = "ETA",
                GeoCase = 5,
                a = 500,
                b = 300,
                d = 280
            };
            calc.Start();
            Assert.AreEqual(Math.PI * 500, calc.u0, 0.0001);
        }

        /// <summary>
        /// GeoCase 6 again expects π·a. e changes between the steps, but only a moves the expected
        /// value.
        /// </summary>
        [TestMethod, TestCategory("FDB II")]
        public void TestMethod_u0_Case6()
        {
            CalculationEU calc = new CalculationEU
            {
                DesignCode = "ETA",
                GeoCase = 6,
                a = 500,
                b = 300,
                d = 280,
                e = 200
            };
            calc.Start();
            Assert.AreEqual(Math.PI * 500, calc.u0, 0.0001);
            calc.a = 600;
            calc.e = 1800;
            calc.Start();
            Assert.AreEqual(Math.PI * 600, calc.u0, 0.0001);
        }

        /// <summary>
        /// GeoCase 7 also expects π·a through every combination of c and e; only the change of a
        /// from 500 to 600 moves it.
        /// </summary>
        [TestMethod, TestCategory("FDB II")]
        public void TestMethod_u0_Case7()
        {
            CalculationEU calc = new CalculationEU
            {
                DesignCode = "ETA",
                GeoCase = 7,
                a = 500,
                b = 300,
                c = 400,
                e = 200,
                d = 280
            };
            calc.Start();
            Assert.AreEqual(Math.PI * 500, calc.u0, 0.0001);
            calc.c = 1500;
            calc.Start();
            Assert.AreEqual(Math.PI * 500, calc.u0, 0.0001);
            calc.a = 600;
            calc.c = 1800;
            calc.e = 2000;
            calc.Start();
            Assert.AreEqual(Math.PI * 600, calc.u0, 0.0001);
            calc.c = 400;
            calc.e = 1800;
            calc.Start();
            Assert.AreEqual(Math.PI * 600, calc.u0, 0.0001);
        }

        /// <summary>
        /// GeoCase 8 expects four times a: 1680 = 4·420 with b = 300, and 2·520 + 2·520 with b =
        /// 250. So b does not enter u0 here.
        /// </summary>
        [TestMethod, TestCategory("FDB II")]
        public void TestMethod_u0_Case8()
        {
            CalculationEU calc = new CalculationEU
            {
                DesignCode = "ETA",
                GeoCase = 8,
                a = 420,
                b = 300,
                d = 280
            };
            calc.Start();
            Assert.AreEqual(1680, calc.u0, 0.0001);
            calc.a = 520;
            calc.b = 250;
            calc.d = 280;
            calc.Start();
            Assert.AreEqual(2 * 520 + 2 * 520, calc.u0, 0.0001);
        }

        /// <summary>
        /// GeoCase 9 expects the plain rectangle perimeter 2·a + 2·b. It drops by 240 when b goes
        /// from 420 to 300.
        /// </summary>
        [TestMethod, TestCategory("FDB II")]
        public void TestMethod_u0_Case9()
        {
            CalculationEU calc = new CalculationEU
            {
                DesignCode = "ETA",
                GeoCase = 9,
                a = 420,
                b = 420,
                d = 280
            };
            calc.Start();
            Assert.AreEqual(2 * 420 + 2 * 420, calc.u0, 0.0001);
            calc.a = 420;
            calc.b = 300;
            calc.d = 280;
            calc.Start();
            Assert.AreEqual(2 * 420 + 2 * 300, calc.u0, 0.0001);
        }

        /// <summary>
        /// GeoCase 10 uses the same inputs as its ucrit test, and each expected u0 is 3518.58 below
        /// the matching ucrit. Growing the longer side from 500 to 600 adds 200, while 1500 behaves
        /// like 600 because of the 2·300 cap. At 1500 × 1000 the value 3141.59 equals π·1000. The
        /// second half swaps a and b and expects the same numbers.
        /// </summary>
        [TestMethod, TestCategory("FDB II")]
        public void TestMethod_u0_Case10()
        {
            CalculationEU calc = new CalculationEU
            {
                DesignCode = "ETA",
                GeoCase = 10,
                a = 500,
                b = 300,
                d = 280
            };
            calc.Start();
            Assert.AreEqual(1342.47779607694, calc.u0, 0.0001);
            calc.a = 600;
            calc.Start();
            Assert.AreEqual(1542.47779607694, calc.u0, 0.0001);
            calc.a = 1500;
            calc.Start();
            Assert.AreEqual(1542.47779607694, calc.u0, 0.0001);
            calc.b = 1000;
            calc.Start();
            Assert.AreEqual(3141.59265358979, calc.u0, 0.0001);
            calc.a = 300;
            calc.b = 500;
            calc.Start();
            Assert.AreEqual(1342.47779607694, calc.u0, 0.0001);
            calc.b = 600;
            calc.Start();
            Assert.AreEqual(1542.47779607694, calc.u0, 0.0001);
            calc.b = 1500;
            calc.Start();
            Assert.AreEqual(1542.47779607694, calc.u0, 0.0001);
            calc.a = 1000;
            calc.Start();
            Assert.AreEqual(3141.59265358979, calc.u0, 0.0001);
        }

        #endregion

    }
}
