/*
 * Checks two private rectangle predicates of LatticeGirderArrangementStrategyCase1 through
 * MSTest's PrivateObject, which calls them by name via reflection, so a renamed method or a
 * changed parameter list fails only at run time. Each call passes four Vector2D values: two
 * opposite corners of a first rectangle, then two opposite corners of a second. The first test
 * expects overlap for containment, for crossing strips and for shared corner areas, in both
 * argument orders, and no overlap for disjoint boxes. The second test expects containment only
 * when the second rectangle lies wholly within the first, edges included.
 */
using SellaVia.Math;
using Microsoft.VisualStudio.TestTools.UnitTesting;
using System;

namespace Pririra.Calculation.ETA.Test
{
    [TestClass]
    public class IsOverlaRectanglesTest
    {
        [TestMethod, TestCategory("FDB II")]
        public void TestMethod1()
        {

            PrivateObject target = new PrivateObject(new LatticeGirderArrangementStrategyCase1());

            // Test the X-Dimension overlap
            Assert.IsTrue((target.Invoke("IsOverlaRectangles", new Vector2D(2, 3), new Vector2D(5, 8), new Vector2D(3, 4), new Vector2D(4, 7)) as bool?).Value);
            // The second rectangle is a vertical strip (x 3..4, y 0..10) crossing the first (x
            // 2..5, y 3..8), so no corner of either lies inside the other, yet overlap is
            // expected.
            Assert.IsTrue((target.Invoke("IsOverlaRectangles", new Vector2D(2, 3), new Vector2D(5, 8), new Vector2D(3, 0), new Vector2D(4, 10)) as bool?).Value);
            Assert.IsTrue((target.Invoke("IsOverlaRectangles", new Vector2D(2, 3), new Vector2D(5, 8), new Vector2D(0, 4), new Vector2D(10, 7)) as bool?).Value);
            // These are the same pairs with the rectangles swapped, so the predicate must give the
            // same answer in either argument order.
            Assert.IsTrue((target.Invoke("IsOverlaRectangles", new Vector2D(3, 0), new Vector2D(4, 10), new Vector2D(2, 3), new Vector2D(5, 8)) as bool?).Value);
            Assert.IsTrue((target.Invoke("IsOverlaRectangles", new Vector2D(0, 4), new Vector2D(10, 7), new Vector2D(2, 3), new Vector2D(5, 8)) as bool?).Value);
            // (0,0)-(1,1) lies to the left of and below (2,3)-(5,8), so no overlap is expected in
            // either order.
            Assert.IsFalse(Convert.ToBoolean(target.Invoke("IsOverlaRectangles", new Vector2D(2, 3), new Vector2D(5, 8), new Vector2D(0, 0), new Vector2D(1, 1))));
            Assert.IsFalse(Convert.ToBoolean(target.Invoke("IsOverlaRectangles", new Vector2D(0, 0), new Vector2D(1, 1), new Vector2D(2, 3), new Vector2D(5, 8))));

            // Test the Y-Dimension overlap
            Assert.IsTrue((target.Invoke("IsOverlaRectangles", new Vector2D(2, 3), new Vector2D(5, 8), new Vector2D(0, 0), new Vector2D(3, 4)) as bool?).Value);
            // Corners (4,10) and (1,4) are not given as lower-left then upper-right, and overlap
            // (x 2..4, y 4..8) is still expected, so the corner order must not matter.
            Assert.IsTrue((target.Invoke("IsOverlaRectangles", new Vector2D(2, 3), new Vector2D(5, 8), new Vector2D(4, 10), new Vector2D(1, 4)) as bool?).Value);
            // (4,7)-(6,10) shares only the corner area x 4..5, y 7..8 with the first rectangle.
            Assert.IsTrue((target.Invoke("IsOverlaRectangles", new Vector2D(2, 3), new Vector2D(5, 8), new Vector2D(4, 7), new Vector2D(6, 10)) as bool?).Value);
            Assert.IsTrue((target.Invoke("IsOverlaRectangles", new Vector2D(2, 3), new Vector2D(5, 8), new Vector2D(4, 1), new Vector2D(3, 4)) as bool?).Value);
        }

        [TestMethod, TestCategory("FDB II")]
        public void TestMethod2()
        {

            PrivateObject target = new PrivateObject(new LatticeGirderArrangementStrategyCase1());

            // Test the X-Dimension overlap
            Assert.IsTrue((target.Invoke("IsRectangle2InRectangle1", new Vector2D(2, 3), new Vector2D(5, 8), new Vector2D(3, 4), new Vector2D(4, 7)) as bool?).Value);
            // Crossing strips overlap the first rectangle but stick out beyond it, so containment
            // is false here.
            Assert.IsFalse((target.Invoke("IsRectangle2InRectangle1", new Vector2D(2, 3), new Vector2D(5, 8), new Vector2D(3, 0), new Vector2D(4, 10)) as bool?).Value);
            Assert.IsFalse((target.Invoke("IsRectangle2InRectangle1", new Vector2D(2, 3), new Vector2D(5, 8), new Vector2D(0, 4), new Vector2D(10, 7)) as bool?).Value);
            Assert.IsFalse((target.Invoke("IsRectangle2InRectangle1", new Vector2D(3, 0), new Vector2D(4, 10), new Vector2D(2, 3), new Vector2D(5, 8)) as bool?).Value);
            Assert.IsFalse((target.Invoke("IsRectangle2InRectangle1", new Vector2D(0, 4), new Vector2D(10, 7), new Vector2D(2, 3), new Vector2D(5, 8)) as bool?).Value);

            // (2,5)-(5,6) fits within x 0..10, y 4..7, so it counts as contained.
            Assert.IsTrue((target.Invoke("IsRectangle2InRectangle1", new Vector2D(0, 4), new Vector2D(10, 7), new Vector2D(2, 5), new Vector2D(5, 6)) as bool?).Value);

            Assert.IsFalse(Convert.ToBoolean(target.Invoke("IsRectangle2InRectangle1", new Vector2D(2, 3), new Vector2D(5, 8), new Vector2D(0, 0), new Vector2D(1, 1))));
            Assert.IsFalse(Convert.ToBoolean(target.Invoke("IsRectangle2InRectangle1", new Vector2D(0, 0), new Vector2D(1, 1), new Vector2D(2, 3), new Vector2D(5, 8))));


            // Test the Y-Dimension overlap
            Assert.IsFalse((target.Invoke("IsRectangle2InRectangle1", new Vector2D(2, 3), new Vector2D(5, 8), new Vector2D(0, 0), new Vector2D(3, 4)) as bool?).Value);
            Assert.IsFalse((target.Invoke("IsRectangle2InRectangle1", new Vector2D(2, 3), new Vector2D(5, 8), new Vector2D(4, 10), new Vector2D(1, 4)) as bool?).Value);
            Assert.IsFalse((target.Invoke("IsRectangle2InRectangle1", new Vector2D(2, 3), new Vector2D(5, 8), new Vector2D(4, 7), new Vector2D(6, 10)) as bool?).Value);

            // (4,7)-(5,6) touches the right edge x = 5 and has its y corners reversed, yet it
            // still counts as inside, so edges are inclusive.
            Assert.IsTrue((target.Invoke("IsRectangle2InRectangle1", new Vector2D(2, 3), new Vector2D(5, 8), new Vector2D(4, 7), new Vector2D(5, 6)) as bool?).Value);

            Assert.IsFalse((target.Invoke("IsRectangle2InRectangle1", new Vector2D(2, 3), new Vector2D(5, 8), new Vector2D(4, 1), new Vector2D(3, 4)) as bool?).Value);

            // Identical rectangles count as contained, which again shows that the bounds are
            // inclusive.
            Assert.IsTrue((target.Invoke("IsRectangle2InRectangle1", new Vector2D(2, 3), new Vector2D(5, 8), new Vector2D(2, 3), new Vector2D(5, 8)) as bool?).Value);
        }

    }
}
