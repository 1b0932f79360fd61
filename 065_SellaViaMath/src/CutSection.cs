namespace SellaVia.Math
{
    public static class CutSection
    {
        /// <summary>
        /// Length of the part of segment p1-p2 that lies in the angle below 180 degrees between the
        /// ray from a1 through a2 and the ray from b1 through b2 (rays with a common start).
        /// </summary>
        public static double getCutSectionLength(PointD p1, PointD p2, PointD a1, PointD a2, PointD b1, PointD b2)
        {
            Vector2D s = new Vector2D(p1), d = new Vector2D(p2) - s;
            Vector2D oa = new Vector2D(a1), da = new Vector2D(a2) - oa, ob = new Vector2D(b1), db = new Vector2D(b2) - ob;
            double side = Vector2D.Cross(da, db) < 0 ? -1 : 1;
            double from = 0, to = 1;
            // Each ray bounds a half-plane c0 + c1 * t >= 0 along the segment s + d * t.
            Clip(side * Vector2D.Cross(da, s - oa), side * Vector2D.Cross(da, d), ref from, ref to);
            Clip(side * Vector2D.Cross(s - ob, db), side * Vector2D.Cross(d, db), ref from, ref to);
            return to > from ? (to - from) * d.Length : 0;
        }

        static void Clip(double c0, double c1, ref double from, ref double to)
        {
            if (c1 == 0)
            {
                if (c0 < 0) to = from;
                return;
            }
            double t = -c0 / c1;
            if (c1 > 0) from = System.Math.Max(from, t);
            else to = System.Math.Min(to, t);
        }
    }
}
