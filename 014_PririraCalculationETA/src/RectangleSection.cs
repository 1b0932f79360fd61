/*
 * Axis-aligned rectangle form of ICircularRingSection. It normalises its corners, computes the
 * area and a four-point outline, and tests points against the box.
 */
using System;
using System.Linq;
using Pririra.Calculation.Contracts;
using SellaVia.Math;

namespace Pririra.Calculation.ETA
{
  class RectangleSection : ICircularRingSection
  {
    public RectangleSection(Vector2D p1, Vector2D p2)
    {
      // Corners are normalised so p1 is the minimum and p2 the maximum corner: (5, 1) and (2, 4)
      // give p1 = (2, 1), p2 = (5, 4) and Area = 9.
      this.p1 = new Vector2D(Math.Min(p1.X, p2.X), Math.Min(p1.Y, p2.Y));
      this.p2 = new Vector2D(Math.Max(p1.X, p2.X), Math.Max(p1.Y, p2.Y));
      Area = (this.p2.X - this.p1.X) * (this.p2.Y - this.p1.Y);
      InitAreaPolygons();
    }

    public Vector2D p1 { get; private set; }
    public Vector2D p2 { get; private set; }

    public double Area { get; private set; }

    public System.Drawing.PointF[][] AreaPolygons { get; private set; }

    private void InitAreaPolygons()
    {
      //Punkte reihenfolge von unten links beginnen. AreaPolygons[0] wird den Kreisringe zugewiesen,
      //wenn die Säule einen rechteckigen Querschnitt hat (Fall 1).
      AreaPolygons = new System.Drawing.PointF[1][];
      // From p1 the vertices run along the bottom edge, up the right edge and back across the top,
      // which is counter-clockwise when y points up.
      AreaPolygons[0] = new System.Drawing.PointF[]{
                          new System.Drawing.PointF((float)p1.X, (float)p1.Y),
                          new System.Drawing.PointF((float)p2.X, (float)p1.Y),
                          new System.Drawing.PointF((float)p2.X, (float)p2.Y),
                          new System.Drawing.PointF((float)p1.X, (float)p2.Y)};
    }

    public bool CheckIsPointInSection(Vector2D p)
    {
      // All four edges count as inside.
      return (p.X >= p1.X && p.X <= p2.X && p.Y >= p1.Y && p.Y <= p2.Y);
    }


    public override string ToString()
    {
      return string.Format("{0}: p1 = {1}; p2 = {2}; width = {3}; height = {4};",
                           base.ToString(),
                           p1,
                           p2,
                           p2.X - p1.X,
                           p2.Y - p1.Y);
    }

  }
}
