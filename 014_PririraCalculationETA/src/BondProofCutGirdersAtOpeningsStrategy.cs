/*
 * Builds enlarged outline polygons for the openings once, at construction, and then cuts an
 * arrangement of lattice girders against them. CutGirdersAtOpenings copies the arrangement into
 * cutLatticeGirders. CutGirders then runs that list through one polygon at a time, each pass
 * replacing the list with the pieces CutAGirderAtOpenings keeps, so a later opening cuts the
 * pieces an earlier one left. Pieces start at multiples of 200 from their girder's base, and most
 * have lengths in steps of 200. When there is at least one polygon, Merge200LatticeGirders joins
 * each 200-long piece to a collinear neighbour that meets it end to start.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using Pririra.Calculation.Contracts;
using Pririra.Contracts;
using SellaVia.Math;
using SellaVia.Clipping;

namespace Pririra.Calculation.ETA
{
    internal class BondProofCutGirdersAtOpeningsStrategy
    {
        /// <summary>
        /// Working list that CutGirders replaces after each polygon pass and that
        /// Merge200LatticeGirders edits in place; CutGirdersAtOpenings returns it.
        /// </summary>
        private List<ISimpleLatticeGirder> cutLatticeGirders;
        private List<IOpeningModel> openings;
        private double maxLatticeGirderLength;
        private double minLatticeGirderLength;
        /// <summary>
        /// One closed outline per opening, in the openings' order; only the constructor builds it,
        /// so the openings list is read once.
        /// </summary>
        List<List<PointF>> polygons = new List<List<PointF>>();

        public BondProofCutGirdersAtOpeningsStrategy(List<IOpeningModel> openingsList, double minLatticeGirderLength, double maxLatticeGirderLength)
        {
            openings = openingsList;
            this.minLatticeGirderLength = minLatticeGirderLength;
            this.maxLatticeGirderLength = maxLatticeGirderLength;
            CreateOpeningPolygons();
        }

        public List<ISimpleLatticeGirder> CutGirdersAtOpenings(List<ISimpleLatticeGirder> arrangement)
        {
            // The list is copied, but the girders in it are shared, and cutting and merging
            // normalize their Direction in place.
            cutLatticeGirders = new List<ISimpleLatticeGirder>(arrangement);
            CutGirders();
            return cutLatticeGirders;
        }

        #region cut LatticeGirders

        private void CutGirders()
        {

            // Each pass cuts every current piece against one outline and swaps in the result, so
            // pieces from earlier openings are cut again by later ones.
            foreach (var polygonPoints in polygons)
            {
                var tmpCutLatticeGirders = new List<ISimpleLatticeGirder>();
                foreach (var girder in cutLatticeGirders)
                {
                    // A girder for which nothing is added here, for example when an offset line
                    // yields no segment, drops out of the list.
                    CutAGirderAtOpenings(girder, polygonPoints, tmpCutLatticeGirders);
                }
                cutLatticeGirders = tmpCutLatticeGirders;
            }
            if (polygons.Count > 0)
            {
                Merge200LatticeGirders();
            }
        }

        private void Merge200LatticeGirders()
        {
            // This query is deferred and re-evaluated on Count and First, so it follows the list
            // as merges insert and remove girders.
            var remainingLatticeGirders = cutLatticeGirders.Where(n => System.Math.Abs(n.Length - 200) < 0.001);
            if (remainingLatticeGirders.Count() == 0) return;
            List<ISimpleLatticeGirder> removableLatticeGirders = new List<ISimpleLatticeGirder>();

            // Replaces baseGirder and mergeGirder, which continues it, with one girder from
            // baseGirder's start, or with two when the joined length exceeds the maximum; new
            // pieces are inserted where baseGirder stood, keeping list order.
            Action<ISimpleLatticeGirder, ISimpleLatticeGirder> mergeGirders = (baseGirder, mergeGirder) =>
            {
                var totalLength = baseGirder.Length + mergeGirder.Length;
                if (totalLength <= maxLatticeGirderLength)
                {
                    var newGirder = new SimpleLatticeGirder(baseGirder.BasePoint, new Vector2D(baseGirder.Direction), baseGirder.Length + mergeGirder.Length, baseGirder.LatticeGirderType, baseGirder.Height, baseGirder.dsD);
                    cutLatticeGirders.Insert(cutLatticeGirders.IndexOf(baseGirder), newGirder);
                }
                else
                {
                    // Example: with min 400, max 1000 and lengths 200 and 1000, the total of 1200
                    // is too long, so a 400 piece and an 800 piece starting 400 further on replace
                    // them.
                    var newGirder = new SimpleLatticeGirder(baseGirder.BasePoint, new Vector2D(baseGirder.Direction), minLatticeGirderLength, baseGirder.LatticeGirderType, baseGirder.Height, baseGirder.dsD);
                    cutLatticeGirders.Insert(cutLatticeGirders.IndexOf(baseGirder), newGirder);
                    // Multiplying Direction by a length moves by that length because both girders
                    // had Direction normalized in the loop before this call.
                    newGirder = new SimpleLatticeGirder(baseGirder.BasePoint + (baseGirder.Direction * minLatticeGirderLength), new Vector2D(baseGirder.Direction), totalLength - minLatticeGirderLength, baseGirder.LatticeGirderType, baseGirder.Height, baseGirder.dsD);
                    cutLatticeGirders.Insert(cutLatticeGirders.IndexOf(baseGirder), newGirder);
                }
                cutLatticeGirders.Remove(baseGirder);
                cutLatticeGirders.Remove(mergeGirder);
            };

            // Each round either merges the current 200 piece away or marks it removable, so no
            // piece is picked twice and the loop ends.
            do
            {
                var currentGirder200 = remainingLatticeGirders.First();
                // Candidates are the other girders whose base point lies, within 0.001, on the
                // infinite line through the current piece's base along its direction.
                var plumbs = cutLatticeGirders.Where(n => n != currentGirder200 && VectorGeo.Distance(n.BasePoint, VectorGeo.GetPlumbPointOnLine(currentGirder200.BasePoint, currentGirder200.BasePoint + currentGirder200.Direction, n.BasePoint)) < 0.001);
                var currentBasePoint1 = currentGirder200.BasePoint;
                currentGirder200.Direction.Normalize();
                var currentBasePoint2 = currentGirder200.BasePoint + (currentGirder200.Direction * currentGirder200.Length);
                foreach (var girder in plumbs)
                {
                    var BasePoint1 = girder.BasePoint;
                    girder.Direction.Normalize();
                    var BasePoint2 = girder.BasePoint + (girder.Direction * girder.Length);
                    // A candidate starting where the current piece ends is appended to it, and a
                    // candidate ending where it starts takes it as its tail; only the first match
                    // is merged.
                    if (VectorGeo.Distance(currentBasePoint2, BasePoint1) < 0.01)
                    {
                        mergeGirders(currentGirder200, girder);
                        break;
                    }
                    else if (VectorGeo.Distance(currentBasePoint1, BasePoint2) < 0.01)
                    {
                        mergeGirders(girder, currentGirder200);
                        break;
                    }
                }
                // A piece still in the list found no neighbour and is left out of later rounds.
                if (cutLatticeGirders.Contains(currentGirder200)) removableLatticeGirders.Add(currentGirder200);
                remainingLatticeGirders = cutLatticeGirders.Where(n => System.Math.Abs(n.Length - 200) < 0.001).Except(removableLatticeGirders);
            } while (remainingLatticeGirders.Count() > 0);

        }

        private void CutAGirderAtOpenings(ISimpleLatticeGirder girder, List<PointF> openingPolygon, List<ISimpleLatticeGirder> tmpCutLatticeGirders)
        {
            // Two test lines run the girder's length, offset by Direction.Normal times 30 to
            // either side; dir1 and dir2 become their start points.
            Vector2D BasePoint = new Vector2D(girder.BasePoint);
            Vector2D dir1 = girder.Direction.Normal;
            dir1 *= 30;
            Vector2D dir2 = new Vector2D(dir1 * -1);
            var dir = new Vector2D(girder.Direction);
            dir.Normalize();
            dir *= girder.Length;
            dir1 += BasePoint;
            dir2 += BasePoint;

            // Adds one girder for a segment of a test line, starting at the girder base or at the
            // first multiple of 200 past the segment start, with the largest multiple of 200 that
            // fits; a segment too short for one 200 step adds nothing.
            Action<PointF, PointF, Vector2D, bool> CutGirder = (PointF linePoint1, PointF linePoint2, Vector2D BasePointLineExtend, bool minLength400) =>
            {
                var p1 = new Vector2D(linePoint1);
                var p2 = new Vector2D(linePoint2);
                Vector2D directionLine = p2 - p1;
                double newGirderLength;
                Vector2D newBasePoint;
                // This is the distance from the test line's start to the segment's start; near
                // zero means the segment begins at the girder's own start, e.g. a 950 segment
                // there gives 4 × 200 = 800.
                double distance = (BasePointLineExtend - p1).Length;
                if (distance < 0.001)
                {
                    newGirderLength = MathPlus.RoundDown<double>(directionLine.Length / 200) * 200;
                    if (newGirderLength < 1) return;
                    newBasePoint = new Vector2D(girder.BasePoint);
                }
                else
                {
                    // The length runs from the new base below to the segment's end; 0.01 takes up
                    // the float rounding of the segment's points.
                    newGirderLength = MathPlus.RoundDown<double>((directionLine.Length - (MathPlus.RoundUp<int>(distance / 200) * 200 - distance) + 0.01) / 200) * 200;
                    if (newGirderLength < 1) return;
                    // Example: distance 350 and segment 900 give k = 2, so the first step lies 50
                    // past the segment start; (900 − 50 + 0.01) / 200 = 4.25 rounds down to 4, so
                    // an 800 girder starts 400 from the base and ends at 1200, before the segment
                    // end at 1250.
                    int intersectionFirstLatticeGirder = MathPlus.RoundUp<int>(distance / 200);
                    girder.Direction.Normalize();
                    newBasePoint = girder.BasePoint + (girder.Direction * intersectionFirstLatticeGirder * 200);
                }

                // With the flag set, a piece shorter than minLatticeGirderLength is lengthened to
                // it; pieces under 200 never reach this line because they returned above.
                if (minLength400 && newGirderLength < this.minLatticeGirderLength - 0.001) newGirderLength = this.minLatticeGirderLength;
                var lattice = new SimpleLatticeGirder(newBasePoint, new Vector2D(girder.Direction), newGirderLength, girder.LatticeGirderType, girder.Height, girder.dsD);
                tmpCutLatticeGirders.Add(lattice);
            };

            // Turns each segment so that its end nearer the reference point comes first, then
            // sorts the segments by that point's distance, so they run along the girder from its
            // base.
            Action<List<List<PointF>>, Vector2D> orderPointList = (pointsList, referenzPoint) =>
            {
                if (pointsList != null)
                {
                    var tmpBasePoint = new PointF((float)referenzPoint.X, (float)referenzPoint.Y);
                    pointsList.ForEach(n =>
                    {
                        if (Geo.Distance(tmpBasePoint, n[0]) > Geo.Distance(tmpBasePoint, n[1]))
                        {
                            var point = n[1];
                            n.Remove(n[1]);
                            n.Insert(0, point);
                        }
                    });
                    var tmpPointsList = pointsList.OrderBy(n => Geo.Distance(tmpBasePoint, n[0])).ToList();
                    pointsList.Clear();
                    tmpPointsList.ForEach(n => pointsList.Add(n));
                }
            };

            var lineinPolygon1 = PolygonIntersectsLines.GetLinesOutSidePolygon(new PointF((float)dir1.X, (float)dir1.Y), new PointF((float)(dir1 + dir).X, (float)(dir1 + dir).Y), openingPolygon);
            orderPointList(lineinPolygon1, dir1);
            var lineinPolygon2 = PolygonIntersectsLines.GetLinesOutSidePolygon(new PointF((float)dir2.X, (float)dir2.Y), new PointF((float)(dir2 + dir).X, (float)(dir2 + dir).Y), openingPolygon);
            orderPointList(lineinPolygon2, dir2);

            // If either test line yields no segment, the girder adds nothing and so leaves the
            // arrangement.
            if (lineinPolygon1 == null || lineinPolygon1.Count == 0 || lineinPolygon2 == null || lineinPolygon2.Count == 0) return;

            if ((lineinPolygon1.Count == 1) && (lineinPolygon2.Count == 1))
            {
                var length1 = Geo.Distance(lineinPolygon1[0][0].X, lineinPolygon1[0][0].Y, lineinPolygon1[0][1].X, lineinPolygon1[0][1].Y);
                var length2 = Geo.Distance(lineinPolygon2[0][0].X, lineinPolygon2[0][0].Y, lineinPolygon2[0][1].X, lineinPolygon2[0][1].Y);
                // When both test lines give one segment as long as the girder, the girder is kept
                // unchanged; otherwise the shorter of the two segments governs the cut.
                if (System.Math.Abs(length1 - length2) < 0.001 && System.Math.Abs(length1 - girder.Length) < 0.001)
                {
                    tmpCutLatticeGirders.Add(girder);
                    return;
                }
                else if (length1 <= length2)
                {
                    // The flag is true when the segment does not begin at the test line's start,
                    // that is when it starts more than 1 away.
                    CutGirder(lineinPolygon1[0][0], lineinPolygon1[0][1], dir1, (Geo.Distance(dir1.X, dir1.Y, lineinPolygon1[0][0].X, lineinPolygon1[0][0].Y) > 1));
                }
                else
                {
                    CutGirder(lineinPolygon2[0][0], lineinPolygon2[0][1], dir2, (Geo.Distance(dir2.X, dir2.Y, lineinPolygon2[0][0].X, lineinPolygon2[0][0].Y) > 1));
                }
            }
            // When one test line has several segments and the other has one, the line with several
            // is used; when both have several, the line whose first two segments are shorter in
            // sum is used.
            if ((lineinPolygon1.Count > 1) || (lineinPolygon2.Count > 1))
            {
                List<List<PointF>> lines = null;
                Vector2D BasePointLine = null;
                if ((lineinPolygon1.Count > 1) && (lineinPolygon2.Count == 1))
                {
                    lines = lineinPolygon1;
                    BasePointLine = dir1;
                }
                if ((lineinPolygon1.Count == 1) && (lineinPolygon2.Count > 1))
                {
                    lines = lineinPolygon2;
                    BasePointLine = dir2;
                }
                if ((lineinPolygon1.Count > 1) && (lineinPolygon2.Count > 1))
                {
                    var length1 = Geo.Distance(lineinPolygon1[0][0], lineinPolygon1[0][1]) + Geo.Distance(lineinPolygon1[1][0], lineinPolygon1[1][1]);
                    var length2 = Geo.Distance(lineinPolygon2[0][0], lineinPolygon2[0][1]) + Geo.Distance(lineinPolygon2[1][0], lineinPolygon2[1][1]);
                    if (length1 <= length2)
                    {
                        lines = lineinPolygon1;
                        BasePointLine = dir1;
                    }
                    else
                    {
                        lines = lineinPolygon2;
                        BasePointLine = dir2;
                    }
                }
                foreach (var line in lines)
                {
                    // Only the last segment's piece may be lengthened to the minimum; earlier
                    // pieces keep their multiple-of-200 length.
                    CutGirder(line[0], line[1], BasePointLine, (line == lines.Last()));
                }
            }
        }
        #endregion

        #region openings

        /// <summary>
        /// Each outline is its opening enlarged by 20 on every side: a 64-point circle when dy is
        /// zero, otherwise a rectangle centred on (xs, ys).
        /// </summary>
        private void CreateOpeningPolygons()
        {
            var offset = 20.0;
            double deltaAngle = System.Math.PI / 32;
            polygons.Clear();
            foreach (var opening in openings)
            {
                if (opening.dy < 0.0001) // e.g. round openings, local duct
                {
                    #region Point Based Geometry

                    PointF startPoint = new PointF((float)opening.xs, (float)opening.ys);
                    List<PointF> points = new List<PointF>();
                    // 64 steps of π/32 cover the full circle; each point starts at radius dx/2 +
                    // 20 to the right of the centre and is passed to Geo.DrivePoint_RAD with angle
                    // π/32·i, e.g. dx 100 gives radius 70.
                    for (int i = 0; i < 64; i++)
                    {
                        PointF curvePoint = new PointF((float)(opening.xs + (opening.dx / 2) + offset), startPoint.Y);
                        Geo.DrivePoint_RAD(ref curvePoint, startPoint, deltaAngle * i);
                        points.Add(curvePoint);
                    }
                    polygons.Add(points);

                    #endregion
                }
                else
                {
                    #region Point Based Geometry
                    // Corners are listed starting from the lowest x and y; e.g. xs 1000, ys 500,
                    // dx 400 and dy 200 give a first corner at (780, 380) and a 440 × 240
                    // rectangle.
                    var firstPoint = new PointF((float)(opening.xs - (opening.dx / 2) - offset), (float)(opening.ys - (opening.dy / 2) - offset));
                    var points = new List<PointF>();
                    points.Add(firstPoint);
                    points.Add(new PointF(points[0].X + (float)(opening.dx + (2 * offset)), points[0].Y));
                    points.Add(new PointF(points[1].X, points[1].Y + (float)(opening.dy + (2 * offset))));
                    points.Add(new PointF(points[0].X, points[2].Y));
                    polygons.Add(points);
                    #endregion
                }
            }
        }

        #endregion
    }
}
