/*
 * Prints the Rsd stress range derivation in three centered lines: the general formula, the same
 * formula with the preformatted values put in, and the result.
 */
using System.Collections.Generic;
using BrariTor.Calculation;

namespace BrariTor.Printing.DetailResult.Fatigue
{
    internal sealed class ShearCapacityBlock_DeltaSigmaRsd_Eq : BlockProviderBase, IBlockProvider
    {
        /// <summary>
        /// Every field is an already formatted string; the block does no arithmetic.
        /// </summary>
        internal struct BlockValues
        {
            public string NumberOfLoadCycles;
            public string DeltaSigma_Rsk_N;
            public string Gamma_s;
            public string DeltaSigma_Rsd;
            public string k;
        }

        #region Constructors

        public ShearCapacityBlock_DeltaSigmaRsd_Eq(BlockValues values) : base()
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
            yield return Center("</SYM/D/></SYM/s/></BOT/Rsd/> = (N* / n)" + Pow("1/k") + " · </SYM/D/></SYM/s/></BOT/Rsk/>(N*) / </SYM/g/></BOT/s/>");
            // N* is printed as the fixed 1000000 and the exponent as 1/k. With k "9" and 2000000
            // cycles, the text reads (1000000 / 2000000) raised to 1/9.
            yield return Center(
                "</SYM/D/></SYM/s/></BOT/Rsd/> = " +
                "(1000000 / " + Values.NumberOfLoadCycles + ")" + Pow("1/" + Values.k) + " · " +
                Values.DeltaSigma_Rsk_N + " / " + Values.Gamma_s);
            yield return Center("</SYM/D/></SYM/s/></BOT/Rsd/> = " + Values.DeltaSigma_Rsd);
        }

        #endregion

    }
}
