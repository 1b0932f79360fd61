/*
 * Applies a System.Drawing matrix to a vector in place by passing it through one shared
 * single-element PointF buffer. X and Y go through float, and each result is rounded to 10
 * decimals.
 */
using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using SellaVia.Math;

namespace Pririra.Calculation.Contracts.Extensions
{
    public static class Vector2DExtensions
    {
        static PointF[] pts = new PointF[1];

        public static void Transform(this Vector2D value, Matrix matrix)
        {
            pts[0].X = (float)value.X;
            pts[0].Y = (float)value.Y;
            matrix.TransformPoints(pts);
            value.X = Math.Round(pts[0].X, 10);
            value.Y = Math.Round(pts[0].Y, 10);
        }
    }
}
