/*
 * Fatigue loading case options, numbered implicitly from zero, NumberOfLoadCycles first.
 */
namespace BrariTor
{
    public enum EFatigueLoadingCase
    {
        NumberOfLoadCycles,

        StressRange,

        None
    }
}
