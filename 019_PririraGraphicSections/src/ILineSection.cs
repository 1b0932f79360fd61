/*
 * Read-only contract for a straight section. LineSection computes DirectionVector and Length from
 * its end points.
 */
using SellaVia.Math;

namespace Pririra.Graphic.Sections
{
    public interface ILineSection : ISection
    {
        Vector2D StartVector { get; }
        Vector2D EndVector { get; }
        Vector2D DirectionVector { get; }

        double Length { get; }
        bool IsLengthNegative { get; }
    }
}
