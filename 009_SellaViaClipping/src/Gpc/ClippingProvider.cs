using System;
using System.Drawing;
using System.Linq;
using Clipper2Lib;

namespace SellaVia.Clipping.Gpc.Wrapper
{
    /// <summary>Polygon boolean operations, done by the Clipper2 library with the even-odd rule.</summary>
    public class ClippingProvider
    {
        /// <summary>The outlines of the result; an empty array if nothing is left.</summary>
        public PointF[][] Clip(PointF[] subject, PointF[] clip, GpcOperation operation)
        {
            if (operation != GpcOperation.Difference) throw new ArgumentOutOfRangeException(nameof(operation));
            PathsD result = Clipper.BooleanOp(ClipType.Difference, ToPaths(subject), ToPaths(clip), FillRule.EvenOdd, 4);
            return result.Select(path => path.Select(p => new PointF((float)p.x, (float)p.y)).ToArray()).ToArray();
        }

        static PathsD ToPaths(PointF[] polygon)
        {
            return new PathsD { new PathD(polygon.Select(p => new Clipper2Lib.PointD(p.X, p.Y))) };
        }
    }
}
