/*
 * Builds the column outline from UnitCase and the opening outline. It returns the smaller of the
 * two vertex-to-edge minima, because each single call measures only one polygon's vertices against
 * the other's edges.
 */
using SellaVia.Math;
using System;
using System.Collections.Generic;
using System.Linq;
using ProFi.Project;

namespace ProFi.Validation
{
    internal class DistanceFromColumnStrategy : DistanceFromBaseStrategy
    {
        public DistanceFromColumnStrategy()
        {
        }

        public override double GetDistanceFromColumn(HDBPosition position, Opening opening)
        {
            List<Vector2D> column_polygon = CreateColum(position);
            List<Vector2D> opening_polygon = CreateOpening(opening);
            return Math.Min(CalculateMinDistance(column_polygon, opening_polygon), CalculateMinDistance(opening_polygon, column_polygon));
        }
    }
}
