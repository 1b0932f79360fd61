/*
 * Builds the corner points of a lattice girder outline for H = 220 one step at a time and asserts
 * each coordinate to four decimals, which pins down how Vector2D.RotateAt, Rotate, Normal and
 * Negate behave. Each point is derived from earlier ones: a bearing point, then a top chord at 52°
 * whose length is solved from H, then a bottom chord at 83° running back down. The Vector2D
 * methods take angles in degrees, while alpha and beta hold radians for Math.Sin and Math.Cos.
 */
using SellaVia.Math;
using Microsoft.VisualStudio.TestTools.UnitTesting;
using System;

namespace Pririra.Calculation.ETA.Test
{
    [TestClass]
    public class PolygonUnitTest
    {
        [TestMethod, TestCategory("FDB II")]
        public void TestMethod_H220()
        {
            double H = 220;

            double girderBearingIn = 9;

            // The two heights work out to (36 + 9) / 2 = 22.5 and (20 + 9) / 2 = 14.5.
            double bottomChordHeight = (36 + girderBearingIn) / 2;
            double topChordHeight = (20 + girderBearingIn) / 2;

            double topChordAngle = 52;
            double bottomChordAngle = 83;

            double alpha = topChordAngle / 180 * Math.PI;
            double beta = bottomChordAngle / 180 * Math.PI;
            Vector2D bearing = new Vector2D(0, 18 + girderBearingIn);
            Assert.AreEqual(0, bearing.X, 0.0001);
            Assert.AreEqual(27, bearing.Y, 0.0001);

            Vector2D C1 = new Vector2D(0, girderBearingIn / 2);
            Assert.AreEqual(0, C1.X, 0.0001);
            Assert.AreEqual(4.5, C1.Y, 0.0001);

            Vector2D C2 = new Vector2D(C1);

            // C1 lies 22.5 below the bearing, and turning it 52° counterclockwise gives (0, 27) +
            // (22.5 sin 52°, −22.5 cos 52°) ≈ (17.7302, 13.1476).
            C2.RotateAt(topChordAngle, bearing);

            Assert.AreEqual(17.7302, C2.X, 0.0001);
            Assert.AreEqual(13.1476, C2.Y, 0.0001);

            Vector2D origin1 = new Vector2D(C2);     //origin1

            Vector2D direction1 = new Vector2D(1, 0);
            direction1.Rotate(topChordAngle);

            // (220 − 9 − 37 (1 − cos 52°)) / sin 52° ≈ 249.72 is the run along the top chord.
            double distance1 = (H - girderBearingIn - (bottomChordHeight + topChordHeight) * (1 - Math.Cos(alpha))) / Math.Sin(alpha);
            Vector2D C3 = origin1 + direction1 * distance1;
            Assert.AreEqual(171.4712, C3.X, 0.0001);
            Assert.AreEqual(209.9271, C3.Y, 0.0001);

            Vector2D upperChordPoint1 = new Vector2D(C3);           //upperChordPoint1
            // Normal yields the unit direction turned 90° clockwise, here about (0.788, −0.616),
            // so the point moves right and down to y = 201.
            Vector2D topChordExtensionDirection = (C3 - origin1).Normal;

            Vector2D upperChordPoint = upperChordPoint1 + topChordExtensionDirection * topChordHeight;
            Assert.AreEqual(182.8974, upperChordPoint.X, 0.0001);
            Assert.AreEqual(201, upperChordPoint.Y, 0.0001);

            Vector2D C4 = new Vector2D(upperChordPoint1);
            C4.RotateAt(-(topChordAngle + 180 - bottomChordAngle), upperChordPoint);
            Assert.AreEqual(197.2893, C4.X, 0.0001);
            Assert.AreEqual(199.2329, C4.Y, 0.0001);


            Vector2D origin2 = new Vector2D(C4);      //origin2
            Vector2D direction2 = new Vector2D(1, 0);
            direction2.Rotate(bottomChordAngle);
            direction2.Negate();

            // cos(180° − 83°) is negative, so this evaluates to (211 − 37 · 1.1219) / sin 83° ≈
            // 170.76.
            double distance2 = (H - girderBearingIn - (bottomChordHeight + topChordHeight) * (1 - Math.Cos(Math.PI - beta))) / Math.Sin(beta);
            Vector2D C5 = origin2 + direction2 * distance2;
            Assert.AreEqual(176.4784, C5.X, 0.0001);
            Assert.AreEqual(29.7421, C5.Y, 0.0001);

            Vector2D upperChordPoint2 = new Vector2D(C5);           //upperChordPoint2
            Vector2D bottomChordExtensionDirection = (C5 - origin2).Normal;
            bottomChordExtensionDirection.Negate();

            Vector2D lowerChordPoint = upperChordPoint2 + bottomChordExtensionDirection * bottomChordHeight;
            Assert.AreEqual(198.8107, lowerChordPoint.X, 0.0001);
            Assert.AreEqual(27, lowerChordPoint.Y, 0.0001);

            Vector2D lowerChordRotatedPoint = new Vector2D(upperChordPoint2);
            // Turning by 97° puts the point 22.5 straight below, at y = 4.5 like C1, and turning
            // by a further 52° gives y = 13.1476 like C2.
            lowerChordRotatedPoint.RotateAt(180 - bottomChordAngle, lowerChordPoint);
            Assert.AreEqual(198.8107, lowerChordRotatedPoint.X, 0.0001);
            Assert.AreEqual(4.5, lowerChordRotatedPoint.Y, 0.0001);

            lowerChordRotatedPoint = new Vector2D(upperChordPoint2);
            lowerChordRotatedPoint.RotateAt(180 - bottomChordAngle + topChordAngle, lowerChordPoint);
            Assert.AreEqual(216.541, lowerChordRotatedPoint.X, 0.0001);
            Assert.AreEqual(13.1476, lowerChordRotatedPoint.Y, 0.0001);
        }
    }
}
