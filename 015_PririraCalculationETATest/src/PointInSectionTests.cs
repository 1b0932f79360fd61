/*
 * Probes the containment checks of CircularSection and RectangleSection with points just inside
 * and just outside each edge. By these asserts, a CircularSection behaves as a ring between radii
 * 5 and 10 over the angle swept from its first vector to its second. Points are AsValue objects
 * turned in degrees, with Rotate about the origin or RotateAt about section.M. RectangleSection
 * yields the same p1 and p2 for either corner order and counts edge points as inside.
 */
namespace Pririra.Calculation.ETA.Test
{
    using Microsoft.VisualStudio.TestTools.UnitTesting;
    using Pririra.Contracts;
    using Pririra.Calculation.Contracts;
    using SellaVia.Math;

    [TestClass]
    public class PointInSectionTests
    {
        [TestMethod]
        [TestCategory("FDB II")]
        public void CircularRingSectionTest1()
        {
            // Quarter-turn ring centred at the origin, so Rotate turns about the centre. Each ±1°
            // probe is undone at once, so the next check starts from the same point.
            var section = new CircularSection(new Vector2D(), new Vector2D(1, 0), new Vector2D(0, 1), 5, 10);

            var point = new AsValue(6, 0, 0);
            Assert.IsTrue(section.CheckIsPointInSection(point));
            point.Rotate(-1);
            Assert.IsFalse(section.CheckIsPointInSection(point));
            point.Rotate(1);

            // Four 22.5° steps reach exactly 90°, the end of the span, which still counts as
            // inside. One more degree leaves it.
            point.Rotate(22.5);
            Assert.IsTrue(section.CheckIsPointInSection(point));
            point.Rotate(22.5);
            Assert.IsTrue(section.CheckIsPointInSection(point));
            point.Rotate(22.5);
            Assert.IsTrue(section.CheckIsPointInSection(point));
            point.Rotate(22.5);
            Assert.IsTrue(section.CheckIsPointInSection(point));
            point.Rotate(1);
            Assert.IsFalse(section.CheckIsPointInSection(point));
            point.Rotate(-1);
            Assert.IsTrue(section.CheckIsPointInSection(point));

            // 4.99 lies below the inner radius 5, 7 lies between the radii, and 10.1 lies past the
            // outer radius 10.
            point.X = 4.99;
            point.Y = 0;
            Assert.IsFalse(section.CheckIsPointInSection(point));

            point.X = 7;
            point.Y = 0;
            Assert.IsTrue(section.CheckIsPointInSection(point));

            point.X = 10.1;
            point.Y = 0;
            Assert.IsFalse(section.CheckIsPointInSection(point));
        }

        [TestMethod]
        [TestCategory("FDB II")]
        public void CircularRingSectionTest2()
        {
            // The same ring centred at (8, 5), so turns go through RotateAt with section.M. The
            // point (14, 5) is 6 from the centre.
            var section = new CircularSection(new Vector2D(8, 5), new Vector2D(1, 0), new Vector2D(0, 1), 5, 10);

            var point = new AsValue(14, 5, 0);
            Assert.IsTrue(section.CheckIsPointInSection(point));
            point.RotateAt(-1, section.M);
            Assert.IsFalse(section.CheckIsPointInSection(point));
            point.RotateAt(1, section.M);

            // 8 + 6·cos 22.5° = 13.5433 and 5 + 6·sin 22.5° = 7.2961.
            point.RotateAt(22.5, section.M);
            Assert.AreEqual(13.5433d, point.X, 1E-4);
            Assert.AreEqual(7.2961d, point.Y, 1E-4);
            Assert.IsTrue(section.CheckIsPointInSection(point));
            point.RotateAt(22.5, section.M);
            Assert.IsTrue(section.CheckIsPointInSection(point));
            point.RotateAt(22.5, section.M);
            Assert.IsTrue(section.CheckIsPointInSection(point));
            // The total is now 89.99999°, just below the 90° end. 6·cos 89.99999° is about 1e-6,
            // so the point is (8, 11) within 1e-4.
            point.RotateAt(22.49999, section.M);
            Assert.AreEqual(8d, point.X, 1E-4);
            Assert.AreEqual(11, point.Y, 1E-4);
            Assert.IsTrue(section.CheckIsPointInSection(point));
            point.RotateAt(1, section.M);
            Assert.IsFalse(section.CheckIsPointInSection(point));
            point.RotateAt(-1, section.M);
            Assert.IsTrue(section.CheckIsPointInSection(point));

            point.X = 12.99;
            point.Y = 5;
            Assert.IsFalse(section.CheckIsPointInSection(point));

            point.X = 15;
            point.Y = 5;
            Assert.IsTrue(section.CheckIsPointInSection(point));

            point.X = 18.1;
            point.Y = 5;
            Assert.IsFalse(section.CheckIsPointInSection(point));
        }

        [TestMethod]
        [TestCategory("FDB II")]
        public void CircularRingSectionTest3()
        {
            // The vectors (1,1) and (-1,1) are not unit length and span 45° to 135°. The start
            // point (6,0) is turned 45.0000001°, just inside the 45° edge, then shifted by the
            // centre.
            var section = new CircularSection(new Vector2D(8, 5), new Vector2D(1, 1), new Vector2D(-1, 1), 5, 10);
            var v = new Vector2D(6, 0);
            v.Rotate(45.0000001);
            v.X = v.X + 8;
            v.Y = v.Y + 5;
            var point = new AsValue(v, 0);
            Assert.IsTrue(section.CheckIsPointInSection(point));
            point.RotateAt(-1, section.M);
            Assert.IsFalse(section.CheckIsPointInSection(point));
            point.RotateAt(1, section.M);

            point.RotateAt(22.5, section.M);
            Assert.IsTrue(section.CheckIsPointInSection(point));
            point.RotateAt(22.5, section.M);
            Assert.IsTrue(section.CheckIsPointInSection(point));
            point.RotateAt(22.5, section.M);
            Assert.IsTrue(section.CheckIsPointInSection(point));
            // Brings the angle to about 134.99999°, inside the 135° edge. The next +1° leaves the
            // span.
            point.RotateAt(22.49999, section.M);
            Assert.IsTrue(section.CheckIsPointInSection(point));
            point.RotateAt(1, section.M);
            Assert.IsFalse(section.CheckIsPointInSection(point));
            point.RotateAt(-1, section.M);
            Assert.IsTrue(section.CheckIsPointInSection(point));

            // Each radial probe starts on the 0° ray at offset 4.99, 7 or 10.1 and is turned onto
            // the 45° edge.
            point.X = 12.99;
            point.Y = 5;
            point.RotateAt(45.0000001, section.M);
            Assert.IsFalse(section.CheckIsPointInSection(point));

            point.X = 15;
            point.Y = 5;
            point.RotateAt(45.0000001, section.M);
            Assert.IsTrue(section.CheckIsPointInSection(point));

            point.X = 18.1;
            point.Y = 5;
            point.RotateAt(45.0000001, section.M);
            Assert.IsFalse(section.CheckIsPointInSection(point));
        }

        [TestMethod]
        [TestCategory("FDB II")]
        public void RectangleSectionTest1()
        {
            // Swapping the corner order on the next call yields the same p1 and p2.
            var section = new RectangleSection(new Vector2D(1, 2), new Vector2D(5, 4));
            Assert.AreEqual(1, section.p1.X, 1E-4);
            Assert.AreEqual(2, section.p1.Y, 1E-4);
            Assert.AreEqual(5, section.p2.X, 1E-4);
            Assert.AreEqual(4, section.p2.Y, 1E-4);

            section = new RectangleSection(new Vector2D(5, 4), new Vector2D(1, 2));
            Assert.AreEqual(1, section.p1.X, 1E-4);
            Assert.AreEqual(2, section.p1.Y, 1E-4);
            Assert.AreEqual(5, section.p2.X, 1E-4);
            Assert.AreEqual(4, section.p2.Y, 1E-4);

            // The corners (1,2) and (5,4) count as inside. Stepping past any side by 0.0001 or
            // 0.001 gives false.
            Assert.IsTrue(section.CheckIsPointInSection(new Vector2D(1, 2)));
            Assert.IsTrue(section.CheckIsPointInSection(new Vector2D(1.5, 2.1)));
            Assert.IsTrue(section.CheckIsPointInSection(new Vector2D(1.5, 2.1)));
            Assert.IsTrue(section.CheckIsPointInSection(new Vector2D(5, 4)));
            Assert.IsFalse(section.CheckIsPointInSection(new Vector2D(2, 1.999)));
            Assert.IsFalse(section.CheckIsPointInSection(new Vector2D(0.9999, 2)));
            Assert.IsFalse(section.CheckIsPointInSection(new Vector2D(5.0001, 3)));
            Assert.IsFalse(section.CheckIsPointInSection(new Vector2D(4, 4.0001)));
        }
    }
}
