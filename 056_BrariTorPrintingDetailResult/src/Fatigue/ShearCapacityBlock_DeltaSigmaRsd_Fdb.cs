/*
 * Prints the FDBII Rsd stress range block. The gamma_fat factor comes first, centered. A formula
 * line with fixed coefficients and a result line follow, both at the left margin because they do
 * not go through Center.
 */
using System.Collections.Generic;
using BrariTor.Calculation;

namespace BrariTor.Printing.DetailResult.Fatigue
{
    internal sealed class ShearCapacityBlock_DeltaSigmaRsd_Fdb : BlockProviderBase, IBlockProvider
    {
        internal struct BothSides
        {
            public bool IsStressRange;
            
            public string Gamma_fat;

            public string DeltaSigma_Rsd;
        }

        #region Constructors

        public ShearCapacityBlock_DeltaSigmaRsd_Fdb(BothSides both) : base()
        {
            Both = both;
        }

        #endregion

        #region Properties

        public BothSides Both { get; }

        #endregion

        #region IBlockProvider

        public IEnumerable<string> GetLines()
        {
            yield return Center("</SYM/g/></BOT/fat/> = " + Both.Gamma_fat);

            // The coefficients are constants formatted with the current culture, not NumberFormat.
            // Only gamma_fat and the result change between reports, and IsStressRange is not read
            // here.
            yield return string.Format(
                "{0} / {1} = ({2:0.00} + {3:0.00} · {4:0.000000000} ^ (Lg(n) ^ {5:0.000000000}))/({6} · {7})",
                "</SYM/D/></SYM/s/></BOT/Rsd/>", "</SYM/g/></BOT/fat/>",
                66.86, 336.91, 0.999956911, 5.912631783,
                "</SYM/g/></BOT/fat/>", "</SYM/g/></BOT/s/>"
            );


            yield return "</SYM/D/></SYM/s/></BOT/Rsd/> / </SYM/g/></BOT/fat/> = " + Both.DeltaSigma_Rsd;
        }

        #endregion
    }
}
