/*
 * Lattice girder types numbered 1 to 6; zero matches no member.
 */
namespace BrariTor
{
    public enum ELatticeGirderType
    {
        E = 1,
        D = 2,
        EV = 3,
        FIL = 4,
        EQ = 5,
        FDBII = 6,
    }
}
