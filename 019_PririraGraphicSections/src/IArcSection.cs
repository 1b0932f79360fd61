/*
 * Read-only contract for an arc section. ArcSection computes the angle and length members from its
 * vectors, Radius and Rotation rather than storing them.
 */
using SellaVia.Math;

namespace Pririra.Graphic.Sections
{
    public interface IArcSection : ISection
    {
        Vector2D StartVector { get; }
        Vector2D EndVector { get; }
        Vector2D CenterVector { get; }

        double Radius { get; }
        double StartAngle { get; }
        double EndAngle { get; }
        double TotalAngle { get; }
        double ArcLength { get; }

        EMathRotation Rotation { get; }
    }
}
