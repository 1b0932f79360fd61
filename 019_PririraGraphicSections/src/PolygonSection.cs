/*
 * Polygon held as a point list and a colour flag. The list is created once and filled through
 * Points.
 */
using System.Collections.Generic;
using SellaVia.Math;

namespace Pririra.Graphic.Sections
{
    public class PolygonSection : IPolygonSection
    {
        public PolygonSection()
        {
            this.Points = new List<Vector2D>();
            this.IsFillColorEqualStrokeColor = false;
        }

        /// <summary>
        /// The private setter keeps callers from replacing the list, though they can still change
        /// its contents.
        /// </summary>
        public IList<Vector2D> Points { get; private set; }
        public bool IsFillColorEqualStrokeColor { get; set; }
    }
}
