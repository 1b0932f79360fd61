/*
 * Builds the printed lines for one fatigue resistance formula: a centered gamma_fat line only when
 * the stress-range flag is set, then one formula line whose coefficients are fixed literals,
 * formatted to two or nine decimals with the current culture's separator.
 */
using System.Collections.Generic;

namespace BrariTor.Printing.DetailResult.Fatigue
{
    internal sealed class ShearCapacityBlock_DeltaSigmaRsk_Fdb : BlockProviderBase, IBlockProvider
    {
        public ShearCapacityBlock_DeltaSigmaRsk_Fdb(BothSides both)
        {
            Both = both;
        }

        public BothSides Both { get; }

        public IEnumerable<string> GetLines()
        {
            if (Both.IsStressRange)
            {
                yield return Center($"{Varnames.ShearCapacity.Gamma_fat} = {Both.Gamma_fat}");
            }

            yield return $"{Varnames.ShearCapacity.DeltaSigma_Rsk} = {66.86:0.00} + {336.91:0.00} · {0.999956911:0.000000000} ^ (Lg(n) ^ {5.912631783:0.000000000})/({Varnames.ShearCapacity.Gamma_fat})";
        }

        internal struct BothSides
        {
            public bool IsStressRange;
            public string Gamma_fat;
        }
    }
}
