/*
 * Prints the shear flow range for the left and the right side: a centered general formula
 * (V_Ed,max - V_Ed,min) / (b · z), then each side's values filled in, then each side's result.
 */
using System.Collections.Generic;

namespace BrariTor.Printing.DetailResult.Fatigue
{
    internal sealed class ShearConnectionBlock_VEd : BlockProviderBase, IBlockProvider
    {
        public ShearConnectionBlock_VEd(BlockValues left, BlockValues right)
        {
            Left = left;
            Right = right;
        }

        private BlockValues Left { get; }

        private BlockValues Right { get; }

        public IEnumerable<string> GetLines()
        {
            yield return Center($"{Varnames.ShearConnection.Delta_ved()} = (V</BOT/Ed,max/> - V</BOT/Ed,min/>) / (b · z)");
            yield return Left($"{Varnames.ShearConnection.Delta_ved(ESide.Left)} = ({Left.MaxVedFat} - {Left.MinVedFat}) / ({Left.b} · {Left.z})")
                       + Right($"{Varnames.ShearConnection.Delta_ved(ESide.Right)} = ({Right.MaxVedFat} - {Right.MinVedFat}) / ({Right.b} · {Right.z})");
            // DeltaVed is printed as supplied and is not computed here from the other fields, so
            // callers must keep them consistent.
            yield return Left($"{Varnames.ShearConnection.Delta_ved(ESide.Left)} = {Left.DeltaVed}")
                       + Right($"{Varnames.ShearConnection.Delta_ved(ESide.Right)} = {Right.DeltaVed}");
        }

        internal struct BlockValues
        {
            /// <summary>
            /// All fields are preformatted display strings.
            /// </summary>
            public string MaxVedFat;
            public string MinVedFat;
            public string b;
            public string z;
            public string DeltaVed;
        }
    }
}
