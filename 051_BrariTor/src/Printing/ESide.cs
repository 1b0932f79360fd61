/*
 * Three-valued side choice; None is first, so it is the default value of an unset ESide field.
 */
namespace BrariTor.Printing
{
    public enum ESide
    {
        None,
        Left,
        Right
    }
}
