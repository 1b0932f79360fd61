/*
 * Lattice girder direction; values start at 1, so zero matches neither.
 */
namespace BrariTor
{
    public enum ELatticeGirderDirection
    {
        along = 1,

        across = 2
    }
}
