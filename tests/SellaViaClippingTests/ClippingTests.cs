/*
 * Checks cutting a line against a polygon with a notch, which must give the same pieces whichever
 * vertex the polygon starts from. A second test checks a GPC difference of two squares.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using Microsoft.VisualStudio.TestTools.UnitTesting;
using SellaVia.Clipping;
using SellaVia.Clipping.Gpc;
using SellaVia.Clipping.Gpc.Wrapper;
using SellaVia.Math;

namespace SellaViaClippingTests
{
    [TestClass]
    public class ClippingTests
    {
        // A 10 x 10 opening with a notch cut into its top, so a line at y = 8 crosses it twice.
        static readonly List<PointF> opening = new List<PointF>
        {
            new PointF(0, 0), new PointF(10, 0), new PointF(10, 10), new PointF(6, 10),
            new PointF(6, 5), new PointF(4, 5), new PointF(4, 10), new PointF(0, 10)
        };

        [TestMethod]
        public void GirderIsCutAtAnOpening()
        {
            // The line from x -5 to 15 at y 8 crosses the opening's edges at 0, 4, 6 and 10.
            var inside = PolygonIntersectsLines.GetLinesInSidePolygon(new PointF(-5, 8), new PointF(15, 8), opening);
            var outside = PolygonIntersectsLines.GetLinesOutSidePolygon(new PointF(-5, 8), new PointF(15, 8), opening);

            // Two pieces inside (0-4 and 6-10) and three outside, each a pair of points on y = 8.
            Assert.AreEqual(2, inside.Count);
            Assert.AreEqual(3, outside.Count);
            CollectionAssert.AreEqual(new[] { 0f, 4f, 6f, 10f }, inside.SelectMany(l => l).Select(p => p.X).OrderBy(x => x).ToArray());
            CollectionAssert.AreEqual(new[] { -5f, 0f, 4f, 6f, 10f, 15f }, outside.SelectMany(l => l).Select(p => p.X).OrderBy(x => x).ToArray());
            Assert.IsTrue(inside.Concat(outside).SelectMany(l => l).All(p => p.Y == 8));
            // A line at y 20 misses the opening and yields null, not an empty list.
            Assert.IsNull(PolygonIntersectsLines.GetLinesInSidePolygon(new PointF(-5, 20), new PointF(15, 20), opening));

            // The same opening listed from the notch on, so its edges meet the line at 6, 4, 0, 10.
            var fromNotch = opening.Skip(3).Concat(opening.Take(3)).ToList();
            // The rotated vertex order must give the same inside and outside pieces as the
            // original order.
            CollectionAssert.AreEqual(new[] { 0f, 4f, 6f, 10f }, PolygonIntersectsLines.GetLinesInSidePolygon(new PointF(-5, 8), new PointF(15, 8), fromNotch).SelectMany(l => l).Select(p => p.X).OrderBy(x => x).ToArray());
            CollectionAssert.AreEqual(new[] { -5f, 0f, 4f, 6f, 10f, 15f }, PolygonIntersectsLines.GetLinesOutSidePolygon(new PointF(-5, 8), new PointF(15, 8), fromNotch).SelectMany(l => l).Select(p => p.X).OrderBy(x => x).ToArray());
        }

        [TestMethod]
        public void DifferenceCutsTheSquareToAnLShape()
        {
            var square = new[] { new PointF(0, 0), new PointF(10, 0), new PointF(10, 10), new PointF(0, 10) };
            var outsideOfSlab = new[] { new PointF(5, 5), new PointF(15, 5), new PointF(15, 15), new PointF(5, 15) };

            // The square's area of 100 minus the 5 x 5 overlap leaves 75, in one polygon.
            var result = new ClippingProvider().Clip(square, outsideOfSlab, GpcOperation.Difference);

            Assert.AreEqual(1, result.Length);
            // Math.Abs keeps the check independent of any sign the area takes from the result's
            // winding.
            Assert.AreEqual(75, Math.Abs(Geo.GetPolygonArea(result[0])), 1e-6);
        }
    }
}
