/*
 * Emits a single fixed, centered line whose markup sets the Rsd stress symbol to 0; the block
 * takes no values.
 */
using System.Collections.Generic;

namespace BrariTor.Printing.DetailResult.Fatigue
{
    internal sealed class ShearCapacityBlock_DeltaSigmaRsd_E : BlockProviderBase, IBlockProvider
    {
        #region Constructors

        public ShearCapacityBlock_DeltaSigmaRsd_E() : base()
        {
        }

        #endregion

        #region IBlockProvider

        public IEnumerable<string> GetLines()
        {
            yield return Center("</SYM/D/></SYM/s/></BOT/Rsd/> = 0");
        }

        #endregion
    }
}
