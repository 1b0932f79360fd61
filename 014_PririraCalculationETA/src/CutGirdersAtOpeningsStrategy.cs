using Pririra.Calculation.Contracts;
using Pririra.Contracts;
using SellaVia.Clipping;
using SellaVia.Math;
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;

namespace Pririra.Calculation.ETA
{
    internal class CutGirdersAtOpeningsStrategy
    {
        /// <summary>
        /// Holds one outline per opening, in the order of the openings list, filled once by
        /// CreateOpeningPolygons from the constructor.
        /// </summary>
        private List<List<PointF>> polygons = new List<List<PointF>>();
        /// <summary>
        /// Holds the working girder list only while CutGirdersAtOpenings runs and is null
        /// otherwise, so CutGirders and Merge200LatticeGirders must only be reached through that
        /// method.
        /// </summary>
        private List<ILatticeGirder> cutLatticeGirders;

        private List<IOpeningModel> openings;
        private double maxLatticeGirderLength;
        private double minLatticeGirderLength;

        public CutGirdersAtOpeningsStrategy(List<IOpeningModel> openingsList, double minLatticeGirderLength, double maxLatticeGirderLength)
        {
            this.openings = openingsList;
            this.minLatticeGirderLength = minLatticeGirderLength;
            this.maxLatticeGirderLength = maxLatticeGirderLength;
            // The outlines are built here from the openings as they are now; later changes to the
            // passed list don't reach them.
            this.CreateOpeningPolygons();
        }

        public void CutGirdersAtOpenings(LatticeGirderArrangement arrangement)
        {
            // This is a copy, so the arrangement keeps its old list until the finished result is
            // assigned two lines below.
            this.cutLatticeGirders = new List<ILatticeGirder>(arrangement.LatticeGirders);
            this.CutGirders();
            arrangement.LatticeGirders = this.cutLatticeGirders;
            this.cutLatticeGirders = null;
        }

        private void CutGirders()
        {
            // Each outline cuts the result of the previous one, so a girder crossing two openings
            // is split by both, and a girder dropped by one outline is gone for the rest.
            foreach (List<PointF> polygon in this.polygons)
            {
                List<ILatticeGirder> newLatticeGirders = new List<ILatticeGirder>();
                foreach (ILatticeGirder girder in this.cutLatticeGirders)
                {
                    CutAGirderAtOpenings(girder, polygon, newLatticeGirders);
                }
                this.cutLatticeGirders = newLatticeGirders;
            }
            // With no openings nothing is cut or merged, and the arrangement just gets an equal
            // copy of its list.
            if (polygons.Count > 0) Merge200LatticeGirders();            
        }

        private void Merge200LatticeGirders()
        {
            // This is a lazy query over the live list; Count and First re-run it, so it reflects
            // the girders inserted and removed below.
            IEnumerable<ILatticeGirder> currentGirders200 = this.cutLatticeGirders.Where(n => Math.Abs(n.Length - 200) < 0.001);

            if (currentGirders200.Count() == 0) return;

            List<ILatticeGirder> removeGirdersList = new List<ILatticeGirder>();
            // Replaces baseGirder (the piece that comes first along the line) and mergeGirder with
            // one girder of their summed length, or with two when the sum exceeds the maximum.
            // Example with min 600 and max 1200: 1200 + 200 = 1400 is too long, so pieces of 600
            // and 800 start at baseGirder's base point. Both inputs must be LatticeGirderBase,
            // since the copied flags are read through an as-cast.
            Action<ILatticeGirder, ILatticeGirder> addNewGirderToReplace = (baseGirder, mergeGirder) =>
                {
                    double combinedLenth = baseGirder.Length + mergeGirder.Length;
                    if (combinedLenth <= this.maxLatticeGirderLength)
                    {
                        LatticeGirderFDBII newGirder = new LatticeGirderFDBII(baseGirder.BasePoint, new Vector2D(baseGirder.Direction), baseGirder.Length + mergeGirder.Length, baseGirder.Height, baseGirder.UpperLoopOfDiagonals, baseGirder.IsIncludingDiagonals) { IsInZoneC = (baseGirder as LatticeGirderBase).IsInZoneC, MinLength = (baseGirder as LatticeGirderBase).MinLength, IsFrontOfColumn = (baseGirder as LatticeGirderBase).IsFrontOfColumn, IsShortenCentrally = (baseGirder as LatticeGirderBase).IsShortenCentrally };
                        // Inserting at baseGirder's index keeps the new piece where the old one
                        // sat in the list.
                        this.cutLatticeGirders.Insert(this.cutLatticeGirders.IndexOf(baseGirder), newGirder);
                    }
                    else
                    {
                        // Skips the merge when the second piece would be too short. With min 600,
                        // a sum of 950 leaves 350, which is under min(600, 400) = 400, so both
                        // girders stay and the caller marks the 200 piece as done.
                        if (combinedLenth - this.minLatticeGirderLength < Math.Min(this.minLatticeGirderLength, 400) - 0.001) return;

                        LatticeGirderFDBII newGirder1 = new LatticeGirderFDBII(baseGirder.BasePoint, new Vector2D(baseGirder.Direction), this.minLatticeGirderLength, baseGirder.Height, baseGirder.UpperLoopOfDiagonals, baseGirder.IsIncludingDiagonals) { IsInZoneC = (baseGirder as LatticeGirderBase).IsInZoneC, MinLength = (baseGirder as LatticeGirderBase).MinLength, IsFrontOfColumn = (baseGirder as LatticeGirderBase).IsFrontOfColumn, IsShortenCentrally = (baseGirder as LatticeGirderBase).IsShortenCentrally };
                        // Each insert lands just before baseGirder, so after the removals below
                        // newGirder1 and newGirder2 stand in its place in that order.
                        this.cutLatticeGirders.Insert(cutLatticeGirders.IndexOf(baseGirder), newGirder1);
                        // The second piece begins minLatticeGirderLength along the direction,
                        // which the caller has already normalized.
                        LatticeGirderFDBII newGirder2 = new LatticeGirderFDBII(baseGirder.BasePoint + baseGirder.Direction * this.minLatticeGirderLength, new Vector2D(baseGirder.Direction), combinedLenth - this.minLatticeGirderLength, baseGirder.Height, baseGirder.UpperLoopOfDiagonals, baseGirder.IsIncludingDiagonals) { IsInZoneC = (baseGirder as LatticeGirderBase).IsInZoneC, MinLength = (baseGirder as LatticeGirderBase).MinLength, IsFrontOfColumn = (baseGirder as LatticeGirderBase).IsFrontOfColumn, IsShortenCentrally = (baseGirder as LatticeGirderBase).IsShortenCentrally };
                        this.cutLatticeGirders.Insert(this.cutLatticeGirders.IndexOf(baseGirder), newGirder2);
                    }
                    this.cutLatticeGirders.Remove(baseGirder);
                    this.cutLatticeGirders.Remove(mergeGirder);
                };

            do
            {
                ILatticeGirder currentGirder200 = currentGirders200.First();
                // A candidate must have its base point on the infinite line through the 200 piece
                // (perpendicular distance under 0.001); its own direction isn't compared.
                IEnumerable<ILatticeGirder> matchingGirders = this.cutLatticeGirders.Where(n =>
                {
                    Vector2D plumbedPoint = VectorGeo.GetPlumbPointOnLine(currentGirder200.BasePoint, currentGirder200.BasePoint + currentGirder200.Direction, n.BasePoint);
                    return (n != currentGirder200) && VectorGeo.Distance(n.BasePoint, plumbedPoint) < 0.001;
                });
                Vector2D currentGirder200StartPoint = currentGirder200.BasePoint;
                // Normalizing first makes Direction * Length the true end point used in the joint
                // tests below.
                currentGirder200.Direction.Normalize();
                Vector2D currentGirder200EndPoint = currentGirder200.BasePoint + currentGirder200.Direction * currentGirder200.Length;
                foreach (ILatticeGirder matchingGirder in matchingGirders)
                {
                    Vector2D matchingGirderStartPoint = matchingGirder.BasePoint;
                    matchingGirder.Direction.Normalize();
                    Vector2D matchingGirderEndPoint = matchingGirder.BasePoint + matchingGirder.Direction * matchingGirder.Length;
                    // In the first case the candidate starts where the 200 piece ends, so the 200
                    // piece is the base; in the second case the candidate ends where it starts, so
                    // the candidate is the base.
                    if (VectorGeo.Distance(currentGirder200EndPoint, matchingGirderStartPoint) < 0.01)
                    {
                        addNewGirderToReplace(currentGirder200, matchingGirder);
                        // Stops after one merge: the lambda changed the list that matchingGirders
                        // enumerates lazily, and continuing would make List<T> throw.
                        break;
                    }
                    else if (VectorGeo.Distance(currentGirder200StartPoint, matchingGirderEndPoint) < 0.01)
                    {
                        addNewGirderToReplace(matchingGirder, currentGirder200);
                        break;
                    }
                }
                // If the piece is still in the list, no merge happened (no neighbour, or too short
                // a remainder); excluding it stops the same piece being picked forever and lets
                // the loop end.
                if (this.cutLatticeGirders.Contains(currentGirder200))
                    removeGirdersList.Add(currentGirder200);
                currentGirders200 = this.cutLatticeGirders.Where(n => Math.Abs(n.Length - 200) < 0.001).Except(removeGirdersList);
            }
            while (currentGirders200.Count() > 0);
        }

        /// <summary>
        /// Replaces one girder by the pieces left outside one opening outline, appending them to
        /// tmpCutLatticeGirders. Two probes parallel to the girder, offset 30 to either side of its
        /// base line, are clipped against the outline, and the segments of one probe decide the
        /// cut. When either probe yields nothing, the girder isn't appended and so disappears.
        /// </summary>
        private void CutAGirderAtOpenings(ILatticeGirder girder, List<PointF> openingPolygon, List<ILatticeGirder> tmpCutLatticeGirders)
        {
            LatticeGirderBase girderBase = girder as LatticeGirderBase;
            Vector2D basePoint = new Vector2D(girder.BasePoint);
            Vector2D normalUntil30 = girder.Direction.Normal;
            normalUntil30 *= 30.0;
            // The mirrored offset must be taken here, before basePoint is added on the next lines,
            // or it would negate the base point too.
            Vector2D normalUntil30Ecke = new Vector2D(normalUntil30 * -1.0);
            Vector2D parallel = new Vector2D(girder.Direction);
            parallel.Normalize();
            parallel *= girder.Length;
            normalUntil30 += basePoint;
            normalUntil30Ecke += basePoint;
            // Turns one kept segment into a girder. Its length is rounded down to whole 200 steps
            // and, unless the segment starts at the probe's start, its base point moves forward to
            // the next 200 mark from the girder's base point. Example: a segment from 350 to 1000
            // along the girder gives length 600 and 2 steps, so the new girder runs from 400 to
            // 1000.
            Action<PointF, PointF, Vector2D, bool> divideAGirder1 = (linePoint1, linePoint2, v, minLength400) =>
            {
                Vector2D liniePunkt1 = new Vector2D(linePoint1);
                Vector2D lineVector = new Vector2D(linePoint2) - liniePunkt1;

                Vector2D newBasePoint;
                double newLength;
                double distanceToBasePoint = (v - liniePunkt1).Length;
                if (distanceToBasePoint < 0.001)
                {
                    newLength = MathPlus.RoundDown<double>(lineVector.Length / 200.0) * 200.0;
                    // A segment shorter than 200 gives length 0 and adds nothing.
                    if (newLength < 1) return;
                    newBasePoint = new Vector2D(girder.BasePoint);
                }
                else
                {
                    newLength = MathPlus.RoundDown<double>(lineVector.Length / 200.0) * 200.0;
                    if (newLength < 1) return;
                    int stepCount = MathPlus.RoundUp<int>(distanceToBasePoint / 200.0);
                    // Normalized so that stepCount * 200 is a true distance along the girder.
                    girder.Direction.Normalize();
                    newBasePoint = girder.BasePoint + girder.Direction * stepCount * 200.0;
                }
                // When minLength400 is set, a piece shorter than minLatticeGirderLength is
                // stretched to that length, even past the segment's end.
                if (minLength400 && newLength < this.minLatticeGirderLength - 0.001)
                {
                    newLength = this.minLatticeGirderLength;
                }
                LatticeGirderFDBII cutGirder = new LatticeGirderFDBII(newBasePoint, new Vector2D(girder.Direction), newLength, girder.Height, girder.UpperLoopOfDiagonals, girder.IsIncludingDiagonals) { IsInZoneC = girderBase.IsInZoneC, MinLength = girderBase.MinLength, IsFrontOfColumn = girderBase.IsFrontOfColumn, IsShortenCentrally = girderBase.IsShortenCentrally };
                tmpCutLatticeGirders.Add(cutGirder);
            };
            // Orients each two-point segment so that its point nearer the probe start v comes
            // first, then orders the segments by that distance. The list is refilled in place
            // because the callers keep using the same reference.
            Action<List<List<PointF>>, Vector2D> sortList = (pointsList, v) =>
            {
                if (pointsList != null)
                {
                    PointF probeStart = new PointF((float)v.X, (float)v.Y);
                    pointsList.ForEach(n =>
                    {
                        if (Geo.Distance(probeStart, n[0]) > Geo.Distance(probeStart, n[1]))
                        {
                            PointF point = n[1];
                            n.Remove(n[1]);
                            n.Insert(0, point);
                        }
                    });
                    List<List<PointF>> lineListSorted = pointsList.OrderBy(n => Geo.Distance(probeStart, n[0])).ToList();
                    pointsList.Clear();
                    lineListSorted.ForEach(n => pointsList.Add(n));
                }
            };

            Vector2D normalPlusParallel = normalUntil30 + parallel;
            List<List<PointF>> outsideLines1 = PolygonIntersectsLines.GetLinesOutSidePolygon(new PointF((float)normalUntil30.X, (float)normalUntil30.Y), new PointF((float)normalPlusParallel.X, (float)normalPlusParallel.Y), openingPolygon);
            sortList(outsideLines1, normalUntil30);
            Vector2D normalPlusParallelEcke = normalUntil30Ecke + parallel;
            List<List<PointF>> outsideLines2 = PolygonIntersectsLines.GetLinesOutSidePolygon(new PointF((float)normalUntil30Ecke.X, (float)normalUntil30Ecke.Y), new PointF((float)normalPlusParallelEcke.X, (float)normalPlusParallelEcke.Y), openingPolygon);
            sortList(outsideLines2, normalUntil30Ecke);
            // If either probe has no segment at all, no piece is appended and the girder is
            // dropped.
            if (outsideLines1 == null || outsideLines1.Count == 0 || (outsideLines2 == null || outsideLines2.Count == 0)) return;

            if (outsideLines1.Count == 1 && outsideLines2.Count == 1)
            {
                double distanceOfFirstLines = Geo.Distance(outsideLines1[0][0].X, outsideLines1[0][0].Y, outsideLines1[0][1].X, outsideLines1[0][1].Y);
                double distanceOfSeconsLines = Geo.Distance(outsideLines2[0][0].X, outsideLines2[0][0].Y, outsideLines2[0][1].X, outsideLines2[0][1].Y);
                // Both probes run clear over the full girder length, so the girder is kept
                // unchanged.
                if (Math.Abs(distanceOfFirstLines - distanceOfSeconsLines) < 0.001 && Math.Abs(distanceOfFirstLines - girder.Length) < 0.001)
                {
                    tmpCutLatticeGirders.Add(girder);
                    return;
                }
                // The shorter of the two single segments is used; ties go to the first probe.
                if (distanceOfFirstLines <= distanceOfSeconsLines)
                {
                    // Stretching to the minimum length is allowed only when the segment begins
                    // more than 1 away from the probe start, that is, when the girder's start was
                    // cut off.
                    divideAGirder1(outsideLines1[0][0], outsideLines1[0][1], normalUntil30, Geo.Distance(normalUntil30.X, normalUntil30.Y, outsideLines1[0][0].X, outsideLines1[0][0].Y) > 1.0);
                }
                else
                {
                    divideAGirder1(outsideLines2[0][0], outsideLines2[0][1], normalUntil30Ecke, Geo.Distance(normalUntil30Ecke.X, normalUntil30Ecke.Y, outsideLines2[0][0].X, outsideLines2[0][0].Y) > 1.0);
                }
            }

            // If only one probe returned several segments, that probe's list is the one split.
            if (outsideLines1.Count > 1 || outsideLines2.Count > 1)
            {
                List<List<PointF>> listToSplit = null;
                Vector2D BasePoint = null;
                if (outsideLines1.Count > 1 && outsideLines2.Count == 1)
                {
                    listToSplit = outsideLines1;
                    BasePoint = normalUntil30;
                }
                if (outsideLines1.Count == 1 && outsideLines2.Count > 1)
                {
                    listToSplit = outsideLines2;
                    BasePoint = normalUntil30Ecke;
                }
                // When both probes have several segments, the side whose first two segments are
                // shorter in sum is used; ties go to the first probe.
                if (outsideLines1.Count > 1 && outsideLines2.Count > 1)
                {
                    double summedLength1 = Geo.Distance(outsideLines1[0][0], outsideLines1[0][1]) + Geo.Distance(outsideLines1[1][0], outsideLines1[1][1]);
                    double summedLength2 = Geo.Distance(outsideLines2[0][0], outsideLines2[0][1]) + Geo.Distance(outsideLines2[1][0], outsideLines2[1][1]);
                    if (summedLength1 <= summedLength2)
                    {
                        listToSplit = outsideLines1;
                        BasePoint = normalUntil30;
                    }
                    else
                    {
                        listToSplit = outsideLines2;
                        BasePoint = normalUntil30Ecke;
                    }
                }
                foreach (List<PointF> pointFList in listToSplit)
                {
                    // Only the last segment may be stretched to the minimum length; earlier pieces
                    // keep their rounded length.
                    divideAGirder1(pointFList[0], pointFList[1], BasePoint, pointFList == listToSplit.Last());
                }
            }
        }

        #region Polygon create methods

        /// <summary>
        /// Builds one outline per opening, padded by firstVerschnitSchritt = 20 on every side.
        /// </summary>
        private void CreateOpeningPolygons()
        {
            double firstVerschnitSchritt = 20;
            double angleStep = Math.PI / 32;

            this.polygons.Clear();
            foreach (IOpeningModel opening in this.openings)
            {
                // A zero dy is handled as a round opening. The 64 points come from
                // Geo.DrivePoint_RAD, applied to a start point dx/2 + 20 to the right of the
                // centre with angle π/32 * step, so the angles cover a full turn.
                if (opening.dy < 0.0001)
                {
                    PointF mittelPunkt = new PointF((float)opening.xs, (float)opening.ys);
                    List<PointF> points = new List<PointF>();
                    for (int step = 0; step < 64; ++step)
                    {
                        PointF bPoint = new PointF((float)(opening.xs + opening.dx / 2.0 + firstVerschnitSchritt), (float)mittelPunkt.Y);
                        Geo.DrivePoint_RAD(ref bPoint, mittelPunkt, angleStep * step);
                        points.Add(bPoint);
                    }
                    this.polygons.Add(points);
                }
                else
                {
                    // Otherwise the outline is an axis-aligned rectangle of (dx + 40) by (dy + 40)
                    // around the centre. For dx 100 and dy 60 at (0, 0), the corners are (-70,
                    // -50), (70, -50), (70, 50) and (-70, 50).
                    List<PointF> viereckList = new List<PointF>();
                    viereckList.Add(new PointF((float)(opening.xs - opening.dx / 2.0 - firstVerschnitSchritt), (float)(opening.ys - opening.dy / 2.0 - firstVerschnitSchritt)));
                    viereckList.Add(new PointF(viereckList[0].X + (float)(opening.dx + 2.0 * firstVerschnitSchritt), viereckList[0].Y));
                    viereckList.Add(new PointF(viereckList[1].X, viereckList[1].Y + (float)(opening.dy + 2.0 * firstVerschnitSchritt)));
                    viereckList.Add(new PointF(viereckList[0].X, viereckList[2].Y));
                    this.polygons.Add(viereckList);
                }
            }
        }
        #endregion
    }
}
