namespace SellaVia.Math
{
    /// <summary>
    /// Plane geometry on Vector2D. Angles are in degrees, counter-clockwise; "right" is the
    /// clockwise side.
    /// </summary>
    public static class VectorGeo
    {
        public static double Distance(Vector2D a, Vector2D b)
        {
            return (a - b).Length;
        }

        /// <summary>Mirrors v in place at the line through basePoint at angle degrees.</summary>
        public static void Mirror(Vector2D v, PointD basePoint, double angle)
        {
            double sin, cos;
            Vector2D.SinCos(2 * angle, out sin, out cos);
            double dx = v.X - basePoint.X, dy = v.Y - basePoint.Y;
            v.X = basePoint.X + dx * cos + dy * sin;
            v.Y = basePoint.Y + dx * sin - dy * cos;
        }

        /// <summary>Crossing of the lines through a1, a2 and through b1, b2, or null if they are parallel.</summary>
        public static Vector2D IntersectionLineLine(Vector2D a1, Vector2D a2, Vector2D b1, Vector2D b2)
        {
            PointD p = Geo.CutLines(a1.X, a1.Y, a2.X, a2.Y, b1.X, b1.Y, b2.X, b2.Y, false, false);
            return p == null ? null : new Vector2D(p);
        }

        /// <summary>
        /// Crossings of the line through p along direction with the circle; s1 lies further along
        /// direction than s2. Both are null if the line misses the circle.
        /// </summary>
        public static void IntersectionLineCircle(Vector2D center, double radius, Vector2D p, Vector2D direction, ref Vector2D s1, ref Vector2D s2)
        {
            double[] t = LineCircle(center, radius, p, direction);
            s1 = t == null ? null : p + direction * t[0];
            s2 = t == null ? null : p + direction * t[1];
        }

        /// <summary>
        /// The first crossing of the line through p along direction (only from p to p + direction
        /// if section) with the arc of the circle from startAngle to endAngle, or null.
        /// </summary>
        public static Vector2D IntersectionLineCircle(Vector2D center, double radius, Vector2D p, Vector2D direction, double startAngle, double endAngle, bool section)
        {
            double[] t = LineCircle(center, radius, p, direction);
            if (t == null) return null;
            foreach (double ti in t)
            {
                if (section && (ti < 0 || ti > 1)) continue;
                Vector2D s = p + direction * ti;
                double angle = ((s - center).Angle - startAngle) % 360;
                if (angle < 0) angle += 360;
                if (angle <= endAngle - startAngle + 1e-9) return s;
            }
            return null;
        }

        static double[] LineCircle(Vector2D center, double radius, Vector2D p, Vector2D direction)
        {
            Vector2D d = p - center;
            double a = Vector2D.Dot(direction, direction);
            double b = 2 * Vector2D.Dot(direction, d);
            double disc = b * b - 4 * a * (Vector2D.Dot(d, d) - radius * radius);
            if (a == 0 || disc < 0) return null;
            disc = System.Math.Sqrt(disc);
            return new[] { (-b + disc) / (2 * a), (-b - disc) / (2 * a) };
        }

        /// <summary>Unit vector halving the angle between a and b.</summary>
        public static Vector2D BisectorsOfAnAngle(Vector2D a, Vector2D b)
        {
            var ua = new Vector2D(a);
            var ub = new Vector2D(b);
            ua.Normalize();
            ub.Normalize();
            Vector2D r = ua + ub;
            r.Normalize();
            return r;
        }

        /// <summary>Foot of the perpendicular from p on the line through a and b.</summary>
        public static Vector2D GetPlumbPointOnLine(Vector2D a, Vector2D b, Vector2D p)
        {
            return a + (b - a) * Parameter(a, b, p);
        }

        /// <summary>Foot of the perpendicular from p on segment a-b, or null if it lies off the segment.</summary>
        public static Vector2D GetPlumbPointOnSection(Vector2D a, Vector2D b, Vector2D p)
        {
            double t = Parameter(a, b, p);
            return t < 0 || t > 1 ? null : a + (b - a) * t;
        }

        /// <summary>Shortest distance from p to the segment a-b.</summary>
        public static double GetDistancePointFromLine(Vector2D p, Vector2D a, Vector2D b)
        {
            double t = System.Math.Max(0, System.Math.Min(1, Parameter(a, b, p)));
            return Distance(p, a + (b - a) * t);
        }

        static double Parameter(Vector2D a, Vector2D b, Vector2D p)
        {
            Vector2D d = b - a;
            double l = Vector2D.Dot(d, d);
            return l == 0 ? 0 : Vector2D.Dot(p - a, d) / l;
        }

        /// <summary>The point at distance from a towards b.</summary>
        public static Vector2D GetPointOnLineWithDistance(Vector2D a, Vector2D b, double distance)
        {
            var d = b - a;
            d.Normalize();
            return a + d * distance;
        }

        /// <summary>Angle between a and b, 0 to 180 degrees.</summary>
        public static double GetAngleBetweenTwoVectors(Vector2D a, Vector2D b)
        {
            return System.Math.Atan2(System.Math.Abs(Vector2D.Cross(a, b)), Vector2D.Dot(a, b)) * 180 / System.Math.PI;
        }

        /// <summary>True if p lies right of (clockwise from) the line from a to b.</summary>
        public static bool IsPointOnRightSide(Vector2D a, Vector2D b, Vector2D p)
        {
            return Vector2D.Cross(b - a, p - a) < 0;
        }

        /// <summary>
        /// True if p lies in the angle below 180 degrees that the rays from m through a and
        /// through b enclose, the rays included.
        /// </summary>
        public static bool PointOnPlane2D(Vector2D p, Vector2D m, Vector2D a, Vector2D b)
        {
            Vector2D q = p - m, va = a - m, vb = b - m;
            double side = Vector2D.Cross(va, vb) < 0 ? -1 : 1;
            return side * Vector2D.Cross(va, q) >= 0 && side * Vector2D.Cross(q, vb) >= 0;
        }

        public static bool PointOnPlane2D(PointD p, PointD m, PointD a, PointD b)
        {
            return PointOnPlane2D(new Vector2D(p), new Vector2D(m), new Vector2D(a), new Vector2D(b));
        }

        /// <summary>
        /// True if two axis-parallel rectangles overlap; each is given by its top left corner
        /// (smallest x, largest y), its width and its height.
        /// </summary>
        public static bool RectangleCollision(Vector2D topLeft1, double width1, double height1, Vector2D topLeft2, double width2, double height2)
        {
            return topLeft1.X < topLeft2.X + width2 && topLeft2.X < topLeft1.X + width1
                && topLeft1.Y - height1 < topLeft2.Y && topLeft2.Y - height2 < topLeft1.Y;
        }
    }
}
