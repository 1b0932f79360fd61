namespace BrariTor.Manager
{
    /// <summary>
    /// Constants of the calculation's formulas.
    /// </summary>
    internal static class HDFunc
    {
        public const double PI = System.Math.PI;
    }
}
