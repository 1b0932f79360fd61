/*
 * Read-only contract for a polygon given by an ordered point list and a colour flag.
 */
using System.Collections.Generic;
using SellaVia.Math;

namespace Pririra.Graphic.Sections
{
    public interface IPolygonSection : ISection
    {
        IList<Vector2D> Points { get; }
        bool IsFillColorEqualStrokeColor { get; }
    }
}
