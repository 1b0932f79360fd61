/*
 * Models a ring sector around center M between radii r1 and r2, bounded by the directions v1 and
 * v2. The constructor computes the area analytically and builds a polygon outline through
 * InitAreaPolygons. The second constructor then subtracts the region outside the slab by polygon
 * clipping and, when anything remains, takes the area from the clipped polygon.
 * CheckIsPointInSection tests the radius first and then the angular range.
 */
using System;
using System.Linq;
using Pririra.Calculation.Contracts;
using SellaVia.Math;

namespace Pririra.Calculation.ETA
{
  /// <summary>
  /// Describes one section of a LatticeGriderOrChairs.
  /// </summary>
  class CircularSection : ICircularRingSection
  {
    /// <summary>
    /// v1 and v2 are relative to m and are stored as absolute end points. The angle is in degrees:
    /// r1 = 100, r2 = 200 and 90° give π·30000/4 ≈ 23562.
    /// </summary>
    public CircularSection(Vector2D m, Vector2D v1, Vector2D v2, double r1, double r2)
    {
      this.M = m;
      this.v1E = m + v1;
      this.v2E = m + v2;
      this.r1 = r1;
      this.r2 = r2;
      Area = Math.PI * (Math.Pow(r2, 2) - Math.Pow(r1, 2)) *
            VectorGeo.GetAngleBetweenTwoVectors(v1, v2) / 360.0;

      InitAreaPolygons();
    }

    public CircularSection(Vector2D m, Vector2D v1, Vector2D v2, double r1, double r2, System.Drawing.PointF[] areaOutsideOfSlab) : this(m, v1, v2, r1, r2)
    {
      var cp = new SellaVia.Clipping.Gpc.Wrapper.ClippingProvider();

      // An empty difference keeps the analytic area and the unclipped polygon. Otherwise Area
      // comes from the first resulting polygon only.
      if (cp.Clip(AreaPolygons[0], areaOutsideOfSlab, SellaVia.Clipping.Gpc.GpcOperation.Difference).GetLength(0) > 0)
      {
        AreaPolygons = cp.Clip(AreaPolygons[0], areaOutsideOfSlab, SellaVia.Clipping.Gpc.GpcOperation.Difference);
        Area = Math.Abs(Geo.GetPolygonArea(AreaPolygons[0]));
      }
    }


    public double r1 { get; private set; }
    public double r2 { get; private set; }
    public Vector2D M { get; private set; }
    public Vector2D v1E { get; private set; }
    public Vector2D v2E { get; private set; }

    public double Area { get; private set; }

    public System.Drawing.PointF[][] AreaPolygons { get; private set; }

    /// <summary>
    /// Berechnet aus der Keisring-Definition ein Polygon mit 2 Bögen und 2 Radialstrecken.
    /// Damit liefert der Pririra-Kreisring-Abschnitt zusätzlich an seine Membervariable AreaPolygons
    /// ein gültiges Punktpolygon, für eine Rendering- und Flächenberechnung geeignet.
    /// </summary>
    private void InitAreaPolygons()
    {
      AreaPolygons = new System.Drawing.PointF[1][];
      // Arc points are spaced about 10 units apart, with count = floor(r·angle/10) + 1. Over π/2,
      // r2 = 200 gives 32 points and r1 = 100 gives 16.
      var dAlfa = VectorGeo.GetAngleBetweenTwoVectors(v1E - M, v2E - M) * Math.PI / 180.0;

      const int dPoint = 10;
      int numPoints1 = (int)(this.r1 * dAlfa / dPoint) + 1;
      int numPoints2 = (int)(this.r2 * dAlfa / dPoint) + 1;
      AreaPolygons[0] = new System.Drawing.PointF[numPoints1 + numPoints2];

      var polyM = new System.Drawing.PointF((float)M.X, (float)M.Y);

      // Max(1, n − 1) keeps the step finite when an arc has a single point.
      double dAlfa1 = dAlfa / System.Math.Max(1, numPoints1 - 1);
      double dAlfa2 = dAlfa / System.Math.Max(1, numPoints2 - 1);

      // An inner arc shorter than one spacing, including r1 = 0, collapses to the single vertex M,
      // which makes the outline a pie slice.
      if (numPoints1 == 1)
      {
        AreaPolygons[0][0].X = (float)M.X;
        AreaPolygons[0][0].Y = (float)M.Y;

        var v = new Vector2D(this.v1E - this.M);
        v.Normalize();
        v *= this.r2;
        v += this.M;
        for (int i = numPoints1; i < numPoints1 + numPoints2; i++)
        {
          AreaPolygons[0][i].X = (float)v.X;
          AreaPolygons[0][i].Y = (float)v.Y;

          Geo.DrivePoint_RAD(ref AreaPolygons[0][i], polyM, dAlfa2 * (i - numPoints1));
        }
      }
      else
      {
        var v1 = new Vector2D(this.v1E - this.M);
        v1.Normalize();
        v1 *= this.r1;
        v1 += this.M;

        // The inner arc is written in reverse rotation order and the outer arc forward, so the
        // vertices run around the ring without crossing.
        for (int i = 0; i < numPoints1; i++)
        {
          AreaPolygons[0][i].X = (float)v1.X;
          AreaPolygons[0][i].Y = (float)v1.Y;

          Geo.DrivePoint_RAD(ref AreaPolygons[0][i], polyM, dAlfa1 * (numPoints1 - 1 - i));
        }

        var v2 = new Vector2D(this.v1E - this.M);
        v2.Normalize();
        v2 *= this.r2;
        v2 += this.M;

        for (int i = numPoints1; i < numPoints1 + numPoints2; i++)
        {
          AreaPolygons[0][i].X = (float)v2.X;
          AreaPolygons[0][i].Y = (float)v2.Y;

          Geo.DrivePoint_RAD(ref AreaPolygons[0][i], polyM, dAlfa2 * (i - numPoints1));
        }
      }
    }

    public bool CheckIsPointInSection(Vector2D p)
    {
      double dLength = (p - M).Length;

      // Points on the boundary radii count as inside; the angular check is delegated to
      // PointOnPlane2D with M, v1E and v2E.
      if (!(this.r1 <= dLength && this.r2 >= dLength)) return false;

      return VectorGeo.PointOnPlane2D(p, M, v1E, v2E);
    }


    public override string ToString()
    {
      return string.Format("{0}: M = {1}; v1E= {2}; v2E = {3}; r1 = {4}; r2 = {5};",
                           base.ToString(),
                           M,
                           v1E,
                           v2E,
                           r1,
                           r2);
    }

  }
}
