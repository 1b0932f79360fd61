/*
 * Selects which side suffix, if any, the printed shear symbols carry in their subscripts.
 */
namespace BrariTor.Printing
{
    internal enum ESide
    {
        None, Left, Right
    }
}
