/*
 * Serviceability input choice, numbered 1 and 2, so zero matches neither.
 */
namespace BrariTor
{
    public enum ELatticeGriderServiceabilityInputOption
    {
        SlabWidthAndGirderCount = 1,

        GirderDistance = 2
    }
}
