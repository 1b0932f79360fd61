/*
 * Splits a straight segment against an arbitrary polygon and returns the pieces lying inside or
 * outside it, each as a two-point list. Both splitting methods first test the segment against the
 * polygon's axis-aligned box from Bounds using Line.CohanSutherland. They then classify the
 * endpoints with Geo.PunktInnerhalbPolygon and gather edge crossings with IntersectionLinePolygon.
 * Simple cases are decided from the endpoint flags and the crossing count. Otherwise the crossings
 * are sorted along the segment, framed by the endpoints, and consecutive pairs are kept by testing
 * their midpoint against the polygon.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Drawing;
using SellaVia.Math;

namespace SellaVia.Clipping
{
    public sealed class PolygonIntersectsLines
    {
        public PolygonIntersectsLines() { }

        /// <summary>
        /// Returns the smallest axis-aligned rectangle holding every vertex; null or empty input
        /// gives a default RectangleF, which both callers treat as no polygon.
        /// </summary>
        public static RectangleF Bounds(List<PointF> polygon)
        {
            if (polygon == null || polygon.Count == 0) return new RectangleF();

            PointF min = new PointF(polygon[0].X, polygon[0].Y);
            PointF max = new PointF(polygon[0].X, polygon[0].Y);

            for (int i = 0; i < polygon.Count; i++)
            {
                min.X = System.Math.Min(min.X, polygon[i].X);
                min.Y = System.Math.Min(min.Y, polygon[i].Y);

                max.X = System.Math.Max(max.X, polygon[i].X);
                max.Y = System.Math.Max(max.Y, polygon[i].Y);
            }

            // Example: vertices (1,2), (4,0), (3,5) give min (1,0) and max (4,5), so the box
            // starts at (1,0) with width 3 and height 5.
            return new RectangleF(min.X, min.Y, max.X - min.X, max.Y - min.Y);
        }

        public static List<List<PointF>> GetLinesInSidePolygon(PointF p1, PointF p2, List<PointF> clippingPolygon)
        {
            RectangleF boundsClippingPolygon = Bounds(clippingPolygon);

            // A default rectangle from Bounds stands for a null or empty polygon, so there is no
            // inside piece to return.
            if (boundsClippingPolygon == new RectangleF()) return null;

            double x1 = p1.X, y1 = p1.Y;
            double x2 = p2.X, y2 = p2.Y;

            // Clips copies of the coordinates only to learn whether the segment touches the
            // bounding box at all; the clipped values are discarded, and a segment missing the box
            // cannot reach inside the polygon.
            if (Line.CohanSutherland(ref x1, ref y1, ref x2, ref y2, boundsClippingPolygon.X, boundsClippingPolygon.Y,
                boundsClippingPolygon.X + boundsClippingPolygon.Width, boundsClippingPolygon.Y + boundsClippingPolygon.Height) == false)
                return null;

            // The endpoint flags and the crossing count together pick one of the simple cases
            // below before any sorting is needed.
            bool insideP1 = SellaVia.Math.Geo.PunktInnerhalbPolygon(clippingPolygon, p1);
            bool insideP2 = Geo.PunktInnerhalbPolygon(clippingPolygon, p2);

            List<PointF> intersectionPoints = IntersectionLinePolygon(p1, p2, clippingPolygon);
            Geo.PolygonClearIdenticalPoints(intersectionPoints);

            //Beide Punkte innerhalb
            if (insideP1 & insideP2 && intersectionPoints.Count == 0)
                return new List<List<PointF>>() { new List<PointF>() { p1, p2 } };

            //Ein Punkt innerhalb

            if ((insideP1 | insideP2) && intersectionPoints.Count == 1)
            {
                // With one endpoint inside and one crossing, the inside piece runs from that
                // endpoint to the crossing.
                if (insideP1 == true)
                    return new List<List<PointF>>() { new List<PointF>() { p1, intersectionPoints[0] } };
                else
                    return new List<List<PointF>>() { new List<PointF>() { intersectionPoints[0], p2 } };
            }

            // Kein Punkt in Poligon
            if (insideP1 == false && insideP2 == false &&
                (intersectionPoints.Count == 0 || intersectionPoints.Count == 1) ||
                (insideP1 == false & insideP2 == true && intersectionPoints.Count == 0) ||
                (insideP1 == true & insideP2 == false && intersectionPoints.Count == 0))
                return null;


            /////////////////////////


            double d3 = 0.0;

            //Schnittpunkte so ordnen, dass die Punkte der beiden Geraden am Anfang und am Ende stehen 
            //Der Punkt der am Anfang der Geraden steht muss innerhalb des polygons liegen. z.B. Img7/2.pg14
            intersectionPoints = intersectionPoints.OrderBy(n => Geo.Distance(p1, n)).ToList();
            // After sorting by distance from p1, the first two crossings give the segment's
            // direction; dx is used unless it is zero (a vertical segment), then dy, and if both
            // are zero the crossings coincide and no order can be derived.
            double dx = intersectionPoints[1].X - intersectionPoints[0].X;
            double dy = intersectionPoints[1].Y - intersectionPoints[0].Y;

            // d3 is the parameter of p1 on the line from crossing 0 to crossing 1. Example: p1
            // (0,0) with crossings (2,0) and (5,0) gives d3 = (0-2)/3 ≈ -0.67, so p1 lies before
            // the nearest crossing.
            if (dx != 0.0)
                d3 = (p1.X - intersectionPoints[0].X) / (intersectionPoints[1].X - intersectionPoints[0].X);
            else if (dy != 0.0)
                d3 = (p1.Y - intersectionPoints[0].Y) / (intersectionPoints[1].Y - intersectionPoints[0].Y);
            else return null;


            // This checks which end p1 is on relative to the first two crossings; the crossings
            // are already ordered by their distance from p1.
            if (d3 <= 0)
            {
                // With d3 at or below zero p1 opens the list and p2 closes it, giving p1, (2,0),
                // (5,0), p2 in the example; otherwise p2 is put first.
                intersectionPoints.Insert(0, p1);
                intersectionPoints.Add(p2);
            }
            else
            {
                intersectionPoints.Insert(0, p2);
                intersectionPoints.Add(p1);
            }

            // Cleared again because an added endpoint may coincide with a crossing.
            Geo.PolygonClearIdenticalPoints(intersectionPoints);

            List<List<PointF>> result = new List<List<PointF>>();

            //Überprüfen welche der Geraden innerhalb ist
            for (int i = 0; i < intersectionPoints.Count - 1; i++)
            {
                // Between two consecutive entries the segment does not cross the boundary, so the
                // midpoint decides the whole piece; in the example, (2,0)-(5,0) is kept when
                // (3.5,0) is inside.
                if (Geo.PunktInnerhalbPolygon(clippingPolygon, Geo.MidPoint(intersectionPoints[i], intersectionPoints[i + 1])))
                {
                    result.Add(new List<PointF>() { intersectionPoints[i], intersectionPoints[i + 1] });
                }          
            }

            return result;
        }

        /// <summary>
        /// Collects the points where the segment crosses each polygon edge; returns null for a null
        /// or empty polygon and an empty list when nothing crosses.
        /// </summary>
        public static List<PointF> IntersectionLinePolygon(PointF p1, PointF p2, List<PointF> polygon)
        {
            if (polygon == null || polygon.Count == 0) return null;

            List<PointF> intersectionPoints = new List<PointF>();

            for (int i = 0; i < polygon.Count; i++)
            {
                // The modulo wraps j to 0 on the last vertex, so the closing edge back to the
                // first vertex is tested too.
                int j = (i + 1) % polygon.Count;

                PointD point = Geo.CutLines(polygon[i].X, polygon[i].Y, polygon[j].X, polygon[j].Y, p1.X, p1.Y, p2.X, p2.Y, true, true);

                if (point != null)
                    intersectionPoints.Add(new PointF((float)point.X, (float)point.Y));
            }

            Geo.PolygonClearIdenticalPoints(intersectionPoints);

            return intersectionPoints;
        }

        /// <summary>
        /// Counterpart of GetLinesInSidePolygon that keeps the pieces outside the polygon, so
        /// several cases that give null there return the whole segment here.
        /// </summary>
        public static List<List<PointF>> GetLinesOutSidePolygon(PointF p1, PointF p2, List<PointF> clippingPolygon)
        {
             RectangleF boundsClippingPolygon = Bounds(clippingPolygon);

            if (boundsClippingPolygon == new RectangleF()) return null;

            double x1 = p1.X, y1 = p1.Y;
            double x2 = p2.X, y2 = p2.Y;

            // A segment missing the bounding box lies entirely outside the polygon, so it is
            // returned unchanged.
            if (Line.CohanSutherland(ref x1, ref y1, ref x2, ref y2, boundsClippingPolygon.X, boundsClippingPolygon.Y, 
                boundsClippingPolygon.X + boundsClippingPolygon.Width, boundsClippingPolygon.Y + boundsClippingPolygon.Height) == false)
                return new List<List<PointF>>() { new List<PointF>() { p1, p2 } };

            bool insideP1 = Geo.PunktInnerhalbPolygon(clippingPolygon, p1);
            bool insideP2 = Geo.PunktInnerhalbPolygon(clippingPolygon, p2);

            List<PointF> intersectionPoints = IntersectionLinePolygon(p1, p2, clippingPolygon);
            Geo.PolygonClearIdenticalPoints(intersectionPoints);

            // beide Punkte im Polygon
            if (insideP1 & insideP2 && intersectionPoints.Count == 0)
                return null;

            // beide Punkte im Polygon
            if (insideP1 & insideP2)
            {
                // Both endpoints are inside yet crossings exist: the crossings are sorted along
                // the segment from p1 and framed by the endpoints, and if every piece's midpoint
                // is inside, the segment only touches the boundary and nothing lies outside.
                List<PointF> rr = intersectionPoints.OrderBy(n => Geo.Distance(p1,n )).ToList();
                rr.Insert(0, p1);
                rr.Add(p2);
                Geo.PolygonClearIdenticalPoints(rr);

                bool raus = true;
                for (int i = 0; i < rr.Count - 1; i++)
                {
                    if (!Geo.PunktInnerhalbPolygon(clippingPolygon, Geo.MidPoint(rr[i], rr[i + 1])))
                    {
                        raus = false;
                        break;
                    }
                }
                if (raus) return null;
            }

            //Ein Punkt innerhalb

            if ((insideP1 | insideP2) && intersectionPoints.Count == 1)
            {
                // The outside piece joins the endpoint that is not inside to the single crossing.
                if (insideP1 == false)
                    return new List<List<PointF>>() { new List<PointF>() { p1, intersectionPoints[0] } };
                else
                    return new List<List<PointF>>() { new List<PointF>() { intersectionPoints[0], p2 } };
            }

            // Kein Punkt in Poligon
            if(insideP1 == false && insideP2 == false && 
                (intersectionPoints.Count == 0 || intersectionPoints.Count == 1)||
                (insideP1 == false & insideP2 == true && intersectionPoints.Count == 0) || 
                (insideP1 == true & insideP2 == false && intersectionPoints.Count == 0))
                return new List<List<PointF>>() { new List<PointF>() { p1, p2 } };

   
            /////////////////////////

            //Schnittpunkte so ordnen, dass die Punkte der beiden Geraden am Anfang und am Ende stehen 
            //Der Punkt der am Anfang der Geraden steht muss innerhalb des polygons liegen. z.B. Img7/2.pg14
            double d3 = 0.0;
            // From here the ordering matches GetLinesInSidePolygon; only the midpoint test below
            // is inverted.
            intersectionPoints = intersectionPoints.OrderBy(n => Geo.Distance(p1, n)).ToList();
            double dx = intersectionPoints[1].X - intersectionPoints[0].X;
            double dy = intersectionPoints[1].Y - intersectionPoints[0].Y;

            if (dx != 0.0)
                d3 = (p1.X - intersectionPoints[0].X) / (intersectionPoints[1].X - intersectionPoints[0].X);
            else if (dy != 0.0)
                d3 = (p1.Y - intersectionPoints[0].Y) / (intersectionPoints[1].Y - intersectionPoints[0].Y);
            else return null;
            

            if(d3 <= 0)
            {
                intersectionPoints.Insert(0, p1);
                intersectionPoints.Add(p2);
            }
            else
            {
                intersectionPoints.Insert(0, p2);
                intersectionPoints.Add(p1);
            }

            Geo.PolygonClearIdenticalPoints(intersectionPoints);

            List<List<PointF>> result = new List<List<PointF>>();

            //Überprüfen welche der Geraden außerhalb ist
            for (int i = 0; i < intersectionPoints.Count - 1; i++)
            {
                // Keeps the pieces whose midpoint is not inside the polygon.
                if (!Geo.PunktInnerhalbPolygon(clippingPolygon, Geo.MidPoint(intersectionPoints[i], intersectionPoints[i + 1])))
                {
                    result.Add(new List<PointF>() { intersectionPoints[i], intersectionPoints[i + 1] });
                }
            }

            return result;
        }
    }
}
