using System;
using System.Drawing;

namespace SellaVia.Math
{
    /// <summary>
    /// A mutable point or direction in the plane. Angles are in degrees, counter-clockwise from +x.
    /// </summary>
    [Serializable]
    public class Vector2D
    {
        public Vector2D() { }

        public Vector2D(double x, double y)
        {
            X = x;
            Y = y;
        }

        public Vector2D(Vector2D v) : this(v.X, v.Y) { }

        public Vector2D(PointD p) : this(p.X, p.Y) { }

        public Vector2D(PointF p) : this(p.X, p.Y) { }

        public double X { get; set; }
        public double Y { get; set; }

        public double Length { get { return System.Math.Sqrt(X * X + Y * Y); } }

        public double Abs { get { return Length; } }

        /// <summary>Direction in degrees, 0 to below 360.</summary>
        public double Angle
        {
            get
            {
                double a = System.Math.Atan2(Y, X) * 180 / System.Math.PI;
                if (a < 0) a += 360;
                return a >= 360 ? 0 : a;
            }
        }

        /// <summary>Unit vector turned 90 degrees clockwise, e.g. (0, 2) gives (1, 0).</summary>
        public Vector2D Normal
        {
            get
            {
                var n = new Vector2D(Y, -X);
                n.Normalize();
                return n;
            }
        }

        public void Normalize()
        {
            double l = Length;
            if (l == 0) return;
            X /= l;
            Y /= l;
        }

        public void Negate()
        {
            X = -X;
            Y = -Y;
        }

        public void Translate(double dx, double dy)
        {
            X += dx;
            Y += dy;
        }

        /// <summary>Turns about the origin, counter-clockwise for a positive angle in degrees.</summary>
        public void Rotate(double angle)
        {
            double sin, cos;
            SinCos(angle, out sin, out cos);
            double x = X;
            X = x * cos - Y * sin;
            Y = x * sin + Y * cos;
        }

        public void RotateAt(double angle, Vector2D center)
        {
            double cx = center.X, cy = center.Y;
            Translate(-cx, -cy);
            Rotate(angle);
            Translate(cx, cy);
        }

        public PointD ToPointD()
        {
            return new PointD(X, Y);
        }

        public override string ToString()
        {
            return "(" + X + "; " + Y + ")";
        }

        /// <summary>Sine and cosine of degrees, exact for multiples of 90.</summary>
        internal static void SinCos(double angle, out double sin, out double cos)
        {
            if (angle % 90 == 0)
            {
                int q = (int)((angle / 90 % 4 + 4) % 4);
                sin = q == 1 ? 1 : q == 3 ? -1 : 0;
                cos = q == 0 ? 1 : q == 2 ? -1 : 0;
                return;
            }
            double r = angle * System.Math.PI / 180;
            sin = System.Math.Sin(r);
            cos = System.Math.Cos(r);
        }

        internal static double Cross(Vector2D a, Vector2D b)
        {
            return a.X * b.Y - a.Y * b.X;
        }

        internal static double Dot(Vector2D a, Vector2D b)
        {
            return a.X * b.X + a.Y * b.Y;
        }

        public static Vector2D operator +(Vector2D a, Vector2D b)
        {
            return new Vector2D(a.X + b.X, a.Y + b.Y);
        }

        public static Vector2D operator -(Vector2D a, Vector2D b)
        {
            return new Vector2D(a.X - b.X, a.Y - b.Y);
        }

        public static Vector2D operator *(Vector2D v, double f)
        {
            return new Vector2D(v.X * f, v.Y * f);
        }

        public static Vector2D operator *(double f, Vector2D v)
        {
            return v * f;
        }

        public static Vector2D operator /(Vector2D v, double f)
        {
            return new Vector2D(v.X / f, v.Y / f);
        }
    }
}
