/*
 * Tests the static lookups of ValueFactoty. Alpha1 and Alpha2 map an integer input to an angle in
 * radians, which each assertion converts to degrees and checks within 0.01 degree. c, mue and nue
 * map each ESurfaceRoughness value to a fixed coefficient. The tests only call static methods and
 * share no state, so they can run in any order.
 */
using System;
using Pririra.Contracts.Factories;
using Pririra.Contracts;
using Microsoft.VisualStudio.TestTools.UnitTesting;

namespace Pririra.Calculation.ETA.Test
{
    [TestClass]
    public class ValueFactoryTests
    {
        [TestMethod, TestCategory("FDB II")]
        public void Alpha1Test()
        {
            // With a tolerance of 0.01 degree, Alpha1 has to land within 0.01 degree of these
            // whole-degree values. It holds at 45° from 130 to 170, then climbs by at most two
            // degrees per step of 10 to 60° at 300, and never decreases.
            Assert.AreEqual(45, ValueFactoty.Alpha1(130) / Math.PI * 180, 0.01);
            Assert.AreEqual(45, ValueFactoty.Alpha1(140) / Math.PI * 180, 0.01);
            Assert.AreEqual(45, ValueFactoty.Alpha1(150) / Math.PI * 180, 0.01);
            Assert.AreEqual(45, ValueFactoty.Alpha1(160) / Math.PI * 180, 0.01);
            Assert.AreEqual(45, ValueFactoty.Alpha1(170) / Math.PI * 180, 0.01);
            Assert.AreEqual(46, ValueFactoty.Alpha1(180) / Math.PI * 180, 0.01);
            Assert.AreEqual(48, ValueFactoty.Alpha1(190) / Math.PI * 180, 0.01);
            Assert.AreEqual(49, ValueFactoty.Alpha1(200) / Math.PI * 180, 0.01);
            Assert.AreEqual(51, ValueFactoty.Alpha1(210) / Math.PI * 180, 0.01);
            Assert.AreEqual(52, ValueFactoty.Alpha1(220) / Math.PI * 180, 0.01);
            Assert.AreEqual(54, ValueFactoty.Alpha1(230) / Math.PI * 180, 0.01);
            Assert.AreEqual(55, ValueFactoty.Alpha1(240) / Math.PI * 180, 0.01);
            Assert.AreEqual(56, ValueFactoty.Alpha1(250) / Math.PI * 180, 0.01);
            Assert.AreEqual(57, ValueFactoty.Alpha1(260) / Math.PI * 180, 0.01);
            Assert.AreEqual(57, ValueFactoty.Alpha1(270) / Math.PI * 180, 0.01);
            Assert.AreEqual(58, ValueFactoty.Alpha1(280) / Math.PI * 180, 0.01);
            Assert.AreEqual(59, ValueFactoty.Alpha1(290) / Math.PI * 180, 0.01);
            Assert.AreEqual(60, ValueFactoty.Alpha1(300) / Math.PI * 180, 0.01);
        }


        [TestMethod, TestCategory("FDB II")]
        public void Alpha2Test()
        {
            // Alpha2 rises from 75° at 130 and levels off at 85° from 260 to 300. Several
            // neighbouring inputs share one degree value, such as 82° at 190 and 200.
            Assert.AreEqual(75, ValueFactoty.Alpha2(130) / Math.PI * 180, 0.01);
            Assert.AreEqual(77, ValueFactoty.Alpha2(140) / Math.PI * 180, 0.01);
            Assert.AreEqual(78, ValueFactoty.Alpha2(150) / Math.PI * 180, 0.01);
            Assert.AreEqual(79, ValueFactoty.Alpha2(160) / Math.PI * 180, 0.01);
            Assert.AreEqual(80, ValueFactoty.Alpha2(170) / Math.PI * 180, 0.01);
            Assert.AreEqual(81, ValueFactoty.Alpha2(180) / Math.PI * 180, 0.01);
            Assert.AreEqual(82, ValueFactoty.Alpha2(190) / Math.PI * 180, 0.01);
            Assert.AreEqual(82, ValueFactoty.Alpha2(200) / Math.PI * 180, 0.01);
            Assert.AreEqual(83, ValueFactoty.Alpha2(210) / Math.PI * 180, 0.01);
            Assert.AreEqual(83, ValueFactoty.Alpha2(220) / Math.PI * 180, 0.01);
            Assert.AreEqual(84, ValueFactoty.Alpha2(230) / Math.PI * 180, 0.01);
            Assert.AreEqual(84, ValueFactoty.Alpha2(240) / Math.PI * 180, 0.01);
            Assert.AreEqual(84, ValueFactoty.Alpha2(250) / Math.PI * 180, 0.01);
            Assert.AreEqual(85, ValueFactoty.Alpha2(260) / Math.PI * 180, 0.01);
            Assert.AreEqual(85, ValueFactoty.Alpha2(270) / Math.PI * 180, 0.01);
            Assert.AreEqual(85, ValueFactoty.Alpha2(280) / Math.PI * 180, 0.01);
            Assert.AreEqual(85, ValueFactoty.Alpha2(290) / Math.PI * 180, 0.01);
            Assert.AreEqual(85, ValueFactoty.Alpha2(300) / Math.PI * 180, 0.01);
        }



        [TestMethod, TestCategory("FDB II")]
        public void cTest()
        {
            // AreEqual without a tolerance compares the doubles exactly, so c has to return values
            // that match these literals exactly. The coefficient falls from indented to verySmooth
            // and reaches zero for verySmooth.
            Assert.AreEqual(0.5, ValueFactoty.c(ESurfaceRoughness.indented));
            Assert.AreEqual(0.4, ValueFactoty.c(ESurfaceRoughness.rough));
            Assert.AreEqual(0.2, ValueFactoty.c(ESurfaceRoughness.smooth));
            Assert.AreEqual(0.0, ValueFactoty.c(ESurfaceRoughness.verySmooth));
        }

        [TestMethod, TestCategory("FDB II")]
        public void mueTest()
        {
            // mue also falls as the surface gets smoother but stays above zero, ending at 0.5 for
            // verySmooth.
            Assert.AreEqual(0.9, ValueFactoty.mue(ESurfaceRoughness.indented));
            Assert.AreEqual(0.7, ValueFactoty.mue(ESurfaceRoughness.rough));
            Assert.AreEqual(0.6, ValueFactoty.mue(ESurfaceRoughness.smooth));
            Assert.AreEqual(0.5, ValueFactoty.mue(ESurfaceRoughness.verySmooth));
        }


        [TestMethod, TestCategory("FDB II")]
        public void nueTest()
        {
            // Like c, nue is zero for verySmooth. Its spread from 0.75 down to 0 is the widest of
            // the three lookups.
            Assert.AreEqual(0.75, ValueFactoty.nue(ESurfaceRoughness.indented));
            Assert.AreEqual(0.5, ValueFactoty.nue(ESurfaceRoughness.rough));
            Assert.AreEqual(0.2, ValueFactoty.nue(ESurfaceRoughness.smooth));
            Assert.AreEqual(0.0, ValueFactoty.nue(ESurfaceRoughness.verySmooth));
        }
    }
}
