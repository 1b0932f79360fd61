/*
 * Builds 2D outlines in millimetres for a column and an opening, then measures the smallest gap
 * between them. CreateColum picks a shape from UnitCase and centres it on the origin.
 * CreateOpening places the opening at its own coordinates in that same frame. CalculateMinDistance
 * compares vertices of one polygon with edges of the other. Curves are approximated by polygons,
 * so results are close to the true clearance but not exact.
 */
using SellaVia.Math;
using SellaVia.Measurement;
using System;
using System.Collections.Generic;
using ProFi.Project;

namespace ProFi.Validation
{
    internal abstract class DistanceFromBaseStrategy
    {
        public abstract double GetDistanceFromColumn(HDBPosition position, Opening opening);

        protected List<Vector2D> CreateColum(HDBPosition position)
        {
            // UnitCase 1 to 4 and 9 give a rectangle, 5 to 7 a circle, 8 the corner shape and 10
            // the oval; any other value returns null.
            switch (position.Common.UnitCase)
            {
                case 1:
                case 2:
                case 3:
                case 4: return GetContureRectangleColumn(position);
                case 5:
                case 6:
                case 7: return GetContureCircularColumn(position);
                case 8: return GetContureInsideCornerColumn(position);
                case 9: return GetContureRectangleColumn(position);
                case 10: return GetContureOvalColumn(position);
            }
            return null;
        }

        private List<Vector2D> GetContureRectangleColumn(HDBPosition position)
        {
            List<Vector2D> polygon = new List<Vector2D>();
            double column_a = position.Geometry.Column.a.get_Value(Linear.mm) / 2;
            double column_b = position.Geometry.Column.b.get_Value(Linear.mm) / 2;
            // For a = 400 and b = 300 mm the corners are (-200, -150), (200, -150), (200, 150),
            // (-200, 150).
            polygon.Add(new Vector2D(-column_a, -column_b));
            polygon.Add(new Vector2D(column_a, -column_b));
            polygon.Add(new Vector2D(column_a, column_b));
            polygon.Add(new Vector2D(-column_a, column_b));
            return polygon;
        }

        private List<Vector2D> GetContureCircularColumn(HDBPosition position)
        {
            List<Vector2D> polygon = new List<Vector2D>();
            // Only dimension a sets the diameter; 32 vertices at 360/32 = 11.25 degree steps, so a
            // 400 mm column gives radius 200.
            double column_D = position.Geometry.Column.a.get_Value(Linear.mm) / 2;
            int M = 32;
            double rotateAngle = 360.0 / M;
            for (int i = 0; i < M; i++)
            {
                Vector2D p = new Vector2D(column_D, 0);
                p.Rotate(i * rotateAngle);
                polygon.Add(p);
            }
            return polygon;
        }

        private List<Vector2D> GetContureOvalColumn(HDBPosition position)
        {
            List<Vector2D> polygon = new List<Vector2D>();
            double column_a = Math.Max(position.Geometry.Column.a.get_Value(Linear.mm), position.Geometry.Column.b.get_Value(Linear.mm));
            double column_b = Math.Min(position.Geometry.Column.a.get_Value(Linear.mm), position.Geometry.Column.b.get_Value(Linear.mm));
            // When a and b match within 0.0001 mm the shape becomes the same 32-point circle.
            if (Math.Abs(column_a - column_b) < 0.0001)
            {
                double column_D = column_a / 2;
                int M = 32;
                double rotateAngle = 360.0 / M;
                for (int i = 0; i < M; i++)
                {
                    Vector2D p = new Vector2D(column_D, 0);
                    p.Rotate(i * rotateAngle);
                    polygon.Add(p);
                }
            }
            else
            {
                // A stadium: two half-circles of radius short/2 centred deltaX either side of the
                // origin; for 600 by 300 mm, deltaX = 150 and radius = 150, so the ends reach x =
                // ±300.
                double deltaX = Math.Abs(column_a - column_b) / 2;
                double column_D = column_b / 2;
                int M = 16;
                double rotateAngle = 180.0 / M;
                // Using <= gives 17 points per half-turn, both ends included, so consecutive arcs
                // meet and form the straight sides.
                for (int i = 0; i <= M; i++)
                {
                    Vector2D p = new Vector2D(0, -column_D);
                    p.Rotate(i * rotateAngle);
                    p.Translate(deltaX, 0);
                    polygon.Add(p);
                }
                for (int i = 0; i <= M; i++)
                {
                    Vector2D p = new Vector2D(0, column_D);
                    p.Rotate(i * rotateAngle);
                    p.Translate(-deltaX, 0);
                    polygon.Add(p);
                }
                // The outline is built along x and turned a quarter turn when b is the larger
                // side, so the long axis follows b.
                if (position.Geometry.Column.a.get_Value(Linear.mm) < position.Geometry.Column.b.get_Value(Linear.mm))
                {
                    for (int i = 0; i < polygon.Count; i++)
                        polygon[i].Rotate(90);
                }
            }
            return polygon;
        }

        private List<Vector2D> GetContureInsideCornerColumn(HDBPosition position)
        {
            double column_a = position.Geometry.Column.a.get_Value(Linear.mm);
            double column_b = position.Geometry.Column.b.get_Value(Linear.mm);
            // Sides equal within 0.1 mm fall back to the plain rectangle.
            if (Math.Abs(column_a - column_b) < 0.1)
                return GetContureRectangleColumn(position);

            List<Vector2D> polygon = new List<Vector2D>();
            double column_A = position.Geometry.Column.a.get_Value(Linear.mm) / 2;
            double column_B = position.Geometry.Column.a.get_Value(Linear.mm) / 2;
            // For a = 400 and b = 100 the points are (-200,-200), (200,-200), (200,200),
            // (100,200), (100,-100), (-200,-100): an L with 100 mm legs.
            polygon.Add(new Vector2D(-column_A, -column_B));
            polygon.Add(new Vector2D(column_A, -column_B));
            polygon.Add(new Vector2D(column_A, column_B));
            polygon.Add(new Vector2D(column_A - column_b, column_B));
            polygon.Add(new Vector2D(column_A - column_b, column_B - column_a + column_b));
            polygon.Add(new Vector2D(-column_A, column_B - column_a + column_b));
            return polygon;
        }

        protected List<Vector2D> CreateOpening(Opening opening)
        {
            List<Vector2D> polygon = new List<Vector2D>();
            // A dy above 0.1 mm means a dx by dy rectangle; otherwise the opening is round with
            // diameter dx.
            if (opening.get_dy(Linear.mm) > 0.1)
            {
                // Corners are the centre (opening[Linear.mm], ys) plus or minus half of dx and dy.
                polygon.Add(new Vector2D(opening[Linear.mm] - opening.get_dx(Linear.mm) / 2, opening.get_ys(Linear.mm) - opening.get_dy(Linear.mm) / 2));
                polygon.Add(new Vector2D(opening[Linear.mm] + opening.get_dx(Linear.mm) / 2, opening.get_ys(Linear.mm) - opening.get_dy(Linear.mm) / 2));
                polygon.Add(new Vector2D(opening[Linear.mm] + opening.get_dx(Linear.mm) / 2, opening.get_ys(Linear.mm) + opening.get_dy(Linear.mm) / 2));
                polygon.Add(new Vector2D(opening[Linear.mm] - opening.get_dx(Linear.mm) / 2, opening.get_ys(Linear.mm) + opening.get_dy(Linear.mm) / 2));
            }
            else
            {
                double column_D = opening.get_dx(Linear.mm) / 2;
                int M = 32;
                double rotateAngle = 360.0 / M;
                for (int i = 0; i < M; i++)
                {
                    Vector2D p = new Vector2D(column_D, 0);
                    p.Rotate(i * rotateAngle);
                    p += new Vector2D(opening[Linear.mm], opening.get_ys(Linear.mm));
                    polygon.Add(p);
                }
            }
            return polygon;
        }

        /// <summary>
        /// Measures only vertices of the first polygon against edges of the second, so the result
        /// depends on argument order. With either list empty the loops do nothing and the result is
        /// double.MaxValue.
        /// </summary>
        protected double CalculateMinDistance(List<Vector2D> polygon1, List<Vector2D> polygon2)
        {
            double min = double.MaxValue;
            for (int i = 0; i < polygon1.Count; i++)
            {
                for (int j = 0; j < polygon2.Count; j++)
                {
                    // The modulo wraps the last vertex back to the first, so the closing edge is
                    // checked too.
                    min = Math.Min(min, VectorGeo.GetDistancePointFromLine(polygon1[i], polygon2[j], polygon2[(j + 1) % polygon2.Count]));
                }
            }
            return min;
        }
    }
}
