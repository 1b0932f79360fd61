/*
 * Turns a lattice girder type into its display name: FDBII becomes FDB, and every other value goes
 * through Enum.ToString, which gives the member name or, for an undefined number, its digits.
 */
namespace BrariTor
{
    public static class ELatticeGirderTypeExtensions
    {
        #region Methods (public)

        // Public Methods (1) 

        public static string ToNameString(this ELatticeGirderType me)
        {
            switch (me)
            {
                case ELatticeGirderType.E:
                case ELatticeGirderType.D:
                case ELatticeGirderType.EV:
                case ELatticeGirderType.FIL:
                case ELatticeGirderType.EQ:
                default:
                    return me.ToString();

                case ELatticeGirderType.FDBII:
                    return "FDB";
            }
        }

        #endregion Methods
    }
}
