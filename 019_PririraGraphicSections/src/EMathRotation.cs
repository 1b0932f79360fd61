/*
 * Selects which way ArcSection sweeps from start to end for TotalAngle.
 */
namespace Pririra.Graphic.Sections
{
    public enum EMathRotation
    {
        Positive,
        Negative,
    }
}
