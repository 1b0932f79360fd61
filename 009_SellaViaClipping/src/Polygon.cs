using System;
using System.Drawing;
using System.Collections.Generic;
using System.ComponentModel;
using SellaVia.Math;

namespace SellaVia.Clipping
{
    public sealed class Polygon
    {
        private enum RectangleEdge
        {
            Left = 0,
            Right = 1,
            Top = 2,
            Bottom = 3
        }

        Polygon()
        {
        }

        /// The Sutherland Hodgman algorithm clips a polygon to an edged rectangle boundary.
        /// in this algorithm each polygon vertex is first compared with
        /// the clipping boundaries, if it is inside the boundary its is saved.
        /// If it is not in the boundary, the next line which it is compare with the
        /// boundary is saved, and if the last point is in the boundary its is also 
        /// saved to persist continuity.
        ///
        /// this algorithm works on one clip edge at a time 
        /// in order to achive the effect of clipping the polygon at all the four edges
        /// the polygon should be passed once for each boundary edge - 
        /// left,right,top and bottom.
        public static List<PointF> SutherlandHodgman(RectangleF bounds, List<PointF> v)
        {
            // Clip against each side of the clip rectangle in turn.
            List<PointF> v1 = SutherlandHodgmanOneAxis(bounds, RectangleEdge.Left, v);
            List<PointF> v2 = SutherlandHodgmanOneAxis(bounds, RectangleEdge.Right, v1);
            List<PointF> v3 = SutherlandHodgmanOneAxis(bounds, RectangleEdge.Top, v2);
            return SutherlandHodgmanOneAxis(bounds, RectangleEdge.Bottom, v3);
        }

        // One side at a time.
        static List<PointF> SutherlandHodgmanOneAxis(RectangleF bounds, RectangleEdge edge, List<PointF> v)
        {
            // The list is read as a closed ring: the first edge runs from the last vertex to v[0].
            if (v.Count == 0)
                return new List<PointF>();

            List<PointF> result = new List<PointF>();
            // start with the last vertex in the list
            PointF a = v[v.Count - 1];
            for (int i = 0; i < v.Count; i++)
            {
                PointF b = v[i];

                // The entry is tested against the inside test, so a point on the Left or Top line
                // counts as inside, while a point on the Right or Bottom line counts as outside.
                bool bInside = IsInside(bounds, edge, b);
                bool aInside = IsInside(bounds, edge, a);

                // Cases where both points are inside.
                if (aInside && bInside)
                {
                    // Save the second point.
                    result.Add(b);
                }
                else if (aInside && !bInside)
                {
                    // Going outside.
                    // Save the point intersecting the border.
                    result.Add(LineIntercept(bounds, edge, a, b));
                }
                else if (!aInside && !bInside)
                {
                    // Both outside.
                    // Save nothing.
                }
                else if (!aInside && bInside)
                {
                    // Coming back inside.
                    // Save the point intersecting the border.
                    result.Add(LineIntercept(bounds, edge, a, b));

                    // Also save the second point.
                    result.Add(b);
                }

                // Output follows the input winding. Outside stretches become straight runs along
                // the boundary, which can make the result touch itself.
                a = b;
            }
            return result;
        }

        /// <summary>
        /// Left and Top use &gt;= while Right and Bottom use &lt;, so the box is half-open and a
        /// point on the right or bottom edge is clipped away.
        /// </summary>
        static bool IsInside(RectangleF bounds, RectangleEdge edge, PointF p)
        {
            switch (edge)
            {
                case RectangleEdge.Left:
                    return p.X >= bounds.Left;
                case RectangleEdge.Right:
                    return p.X < bounds.Right;
                case RectangleEdge.Top:
                    return p.Y >= bounds.Top;
                case RectangleEdge.Bottom:
                    return p.Y < bounds.Bottom;
                default:
                    throw new System.ComponentModel.InvalidEnumArgumentException("edge");
            }
        }

        static Point LineIntercept(Rectangle bounds, RectangleEdge edge, Point a, Point b)
        {
            if (a == b)
                return a;

            switch (edge)
            {
                case RectangleEdge.Bottom:
                    if (b.Y == a.Y) throw new ArgumentException("no intercept found");
                    return new Point(a.X + (b.X - a.X) * (bounds.Bottom - a.Y) / (b.Y - a.Y), bounds.Bottom);
                case RectangleEdge.Left:
                    if (b.X == a.X) throw new ArgumentException("no intercept found");
                    return new Point(bounds.Left, a.Y + (b.Y - a.Y) * (bounds.Left - a.X) / (b.X - a.X));
                case RectangleEdge.Right:
                    if (b.X == a.X) throw new ArgumentException("no intercept found");
                    return new Point(bounds.Right, a.Y + (b.Y - a.Y) * (bounds.Right - a.X) / (b.X - a.X));
                case RectangleEdge.Top:
                    if (b.Y == a.Y) throw new ArgumentException("no intercept found");
                    return new Point(a.X + (b.X - a.X) * (bounds.Top - a.Y) / (b.Y - a.Y), bounds.Top);
                default:
                    throw new ArgumentException("no intercept found");
            }
        }

        /// <summary>
        /// Only called when a and b are on opposite sides of the edge, so the differing coordinate
        /// never matches and the throw is not reached from SutherlandHodgmanOneAxis.
        /// </summary>
        static PointF LineIntercept(RectangleF bounds, RectangleEdge edge, PointF a, PointF b)
        {
             if (a == b)
                return a;
            switch (edge)
            {
                case RectangleEdge.Bottom:
                    if (b.Y == a.Y) throw new ArgumentException("no intercept found");
                    return new PointF(a.X + (b.X - a.X) * (bounds.Bottom - a.Y) / (b.Y - a.Y), bounds.Bottom);
                case RectangleEdge.Left:
                    if (b.X == a.X) throw new ArgumentException("no intercept found");
                    return new PointF(bounds.Left, a.Y + (b.Y - a.Y) * (bounds.Left - a.X) / (b.X - a.X));
                case RectangleEdge.Right:
                    if (b.X == a.X) throw new ArgumentException("no intercept found");
                    return new PointF(bounds.Right, a.Y + (b.Y - a.Y) * (bounds.Right - a.X) / (b.X - a.X));
                case RectangleEdge.Top:
                    if (b.Y == a.Y) throw new ArgumentException("no intercept found");
                    return new PointF(a.X + (b.X - a.X) * (bounds.Top - a.Y) / (b.Y - a.Y), bounds.Top);
                default:
                    throw new ArgumentException("no intercept found");
            }
        }

		/// <summary>
		/// True when p1 and p2 both lie within abw of one side line of the bounds but not within
		/// abw of any edge line of the polygon, meaning the segment came from clipping and not from
		/// the polygon itself. The distance is taken to the line, not the finite side, when Geo
		/// does so.
		/// </summary>
		public static bool IsIntersectionLine(PointF p1, PointF p2, RectangleF clippingBounds, List<PointF> originalPolygon)
		{
			double abw = 0.0001;

			bool a = false;

			//Grenzen bestimmen
			PointF[] w = new PointF[4];
			w[0].X = clippingBounds.X;
			w[0].Y = clippingBounds.Y;
			w[1].X = clippingBounds.X + clippingBounds.Width;
			w[1].Y = w[0].Y;
			w[2].X = clippingBounds.X + clippingBounds.Width;
			w[2].Y = clippingBounds.Y + clippingBounds.Height;
			w[3].X = w[0].X;
			w[3].Y = w[2].Y;

			// liegen sie auf einer geraden ?
			for (int i = 0; i < 4; i++)
			{
				int j = (i + 1) % 4;
				if (Geo.MinDistancePointfromLine(p1, w[i], w[j]) <= abw && Geo.MinDistancePointfromLine(p2, w[i], w[j]) <= abw)
				{
					a = true;
					break;
				}
			}

			if (a == false) return false;

			//	betrachtetes Polygon !
			for (int i = 0; i < originalPolygon.Count; i++)
			{
				int j = (i + 1) % originalPolygon.Count;
				if (Geo.MinDistancePointfromLine(p1, originalPolygon[i], originalPolygon[j]) <= abw && Geo.MinDistancePointfromLine(p2, originalPolygon[i], originalPolygon[j]) <= abw)
				{
					// liegen sie auf einer geraden !
					return false;
				}
			}
			return true;
		}

        /// <summary>
        /// Schneidet das Polygon v mit dem Rechteck bounds und teilt das Ergebnis
        /// an doppelt vorhandenen Punkten in einzelne Polygone auf
        /// </summary>
        public static List<List<PointF>> SutherlandHodgmanPolygons(RectangleF bounds, List<PointF> v)
		{
            const double Area = 0.001;

			List<List<PointF>> Ergebnis = new List<List<PointF>>();

            //Schneiden v mit dem polygon und gib eine polyline aus
			List<PointF> hinzu = SutherlandHodgman(bounds, v);
			Ergebnis.Add(hinzu);

			//prüfen ob die PolyLine einer Gerade enthalt bzw. spezielle Punkte entählt
            //z.B. Img7/File(6) Punkte G, H müssen hinzugefügt werden
			if (CheckPointsOfOtherLines(hinzu) == false) return Ergebnis;

			int index1;
			int index2;
			bool bFind;

            // The loop restarts after every split because the list changed; it stops once no ring
            // has a repeated point.
            do
            {
                //Überprüfen ob ein PolyLine-Element doppelt ist zur weiteren Trennung in kleine Elemente
                //Ein Element welches doppelt ist kann auch ein PolyLine-Element sein
                //z.B. Img7/File(8) Punkte F, B müssen auch bearbeitet werden
                bFind = false;
                for (int i = 0; i < Ergebnis.Count; i++)
                {
                    if (findEqualPoints(Ergebnis[i], out index1, out index2))
                    {
                        List<PointF> v1, v2;

                        SplittPointArray(Ergebnis[i], index1, index2, out v1, out v2);

                        // Remove works by value, but it only matches lists that are the same
                        // reference, so Ergebnis[i] is the list that is removed.
                        Ergebnis.Remove(Ergebnis[i]);

                        if (System.Math.Abs(Geo.GetPolygonArea(v1)) > Area)
                            Ergebnis.Add(v1);

                        if (System.Math.Abs(Geo.GetPolygonArea(v2)) > Area)
                            Ergebnis.Add(v2);

                        bFind = true;
                        break;
                    }
                }
            } while (bFind);

			return Ergebnis;
		}

        /// <summary>
        /// Kontrolliert ob ein PolyLine Element doppelt vorhanden ist
        /// </summary>
        static bool findEqualPoints(List<PointF> v, out int p1Index, out int p2Index)
        {
            // Points closer than p count as equal. The first pair found in index order is
            // returned.
            const double p = 0.001;

            p1Index = -1;
            p2Index = -1;
            for (int i = 0; i < v.Count; i++)
            {
                for (int j = (i + 1); j < v.Count; j++)
                {
                    if (Geo.Distance(v[i].X, v[i].Y, v[j].X, v[j].Y) <= p)
                    {
                        p1Index = i;
                        p2Index = j;
                        return true;
                    }
                }
            }
            return false;
        }

        /// <summary>
        /// Teilt die Punktliste an den beiden Indizes in zwei Punktlisten auf
        /// </summary>
        static bool SplittPointArray(List<PointF> v, int p1Index, int p2Index, out List<PointF> v1, out List<PointF> v2)
        {
            v1 = new List<PointF>();
            v2 = new List<PointF>();

            int lowIndex = System.Math.Min(p1Index, p2Index);
            int highIndex = System.Math.Max(p1Index, p2Index);

            for (int i = 0; i <= lowIndex; i++)
                v1.Add(v[i]);
            for (int i = (highIndex + 1); i < v.Count; i++)
                v1.Add(v[i]);

            for (int i = lowIndex; i < highIndex; i++)
                v2.Add(v[i]);

            return true;
        }

        /// <summary>
        /// Überprüfung ob eine PolyLine ein Punkt/bzw. Punkte anderer geraden enthält
        /// Falls ja dann muss man diesen Punkt/Punkte in die eigene Gerade stecken
        /// um es so aus dem Chaos rauszuholen
        /// </summary>
        static bool CheckPointsOfOtherLines(List<PointF> v)
        {
            const double p = 0.0001;

            bool bFind = false;
            bool bResult = false;

            do
            {
                bFind = false;
                for (int i = 0; i < v.Count; i++)
                {
                    for (int j = 0; j < v.Count; j++)
                    {
                        if (j != i && ((j + 1) % v.Count) != i)
                        {
                            if (Geo.IsPointOfLine(v[j].X, v[j].Y, v[(j + 1) % v.Count].X, v[(j + 1) % v.Count].Y, v[i].X, v[i].Y, p))
                            {
                                if (Geo.Distance(v[i].X, v[i].Y, v[j].X, v[j].Y) > p)
                                {
                                    if (Geo.Distance(v[i].X, v[i].Y, v[(j + 1) % v.Count].X, v[(j + 1) % v.Count].Y) > p)
                                    {
                                        v.Insert((j + 1) % v.Count, new PointF(v[i].X, v[i].Y));
                                        bResult = true;
                                    }
                                }
                            }
                        }
                    }
                }
            } while (bFind);

            return bResult;
        }
    }
}
