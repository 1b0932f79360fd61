/*
 * Prints the Rsk stress range derivation for EQ girders in three centered lines. The first is the
 * general formula. The second fills in N* as 1000000, the cycle count, k and the reference value.
 * The third is the result.
 */
using System.Collections.Generic;
using BrariTor.Calculation;

namespace BrariTor.Printing.DetailResult.Fatigue
{
    internal sealed class ShearCapacityBlock_DeltaSigmaRsk_Eq : BlockProviderBase, IBlockProvider
    {
        internal struct BlockValues
        {
            public string NumberOfLoadCycles;
            public string k;
            public string DeltaSigma_Rsk_N;
            public string DeltaSigma_Rsk;
        }

        #region Constructors

        public ShearCapacityBlock_DeltaSigmaRsk_Eq(BlockValues values) : base()
        {
            Values = values;
        }

        #endregion

        #region Properties

        public BlockValues Values { get; }

        #endregion

        #region IBlockProvider

        public IEnumerable<string> GetLines()
        {
            yield return Center("</SYM/D/></SYM/s/></BOT/Rsk/> = (N* / n)" + Pow("1/k") + " · </SYM/D/></SYM/s/></BOT/Rsk/>(N*)");
            yield return Center(
                "</SYM/D/></SYM/s/></BOT/Rsk/> = " +
                "(1000000 / " + Values.NumberOfLoadCycles + ")" + Pow("1/" + Values.k) + " · " +
                Values.DeltaSigma_Rsk_N);
            // The factory computes this result text as the design value times 1.15; the block only
            // prints it.
            yield return Center("</SYM/D/></SYM/s/></BOT/Rsk/> = " + Values.DeltaSigma_Rsk);
        }

        #endregion

    }
}
