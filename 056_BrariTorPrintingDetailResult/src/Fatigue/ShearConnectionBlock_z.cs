/*
 * Prints the lever arm z for the left and the right side: first the rule used, then the value.
 */
using System.Collections.Generic;

namespace BrariTor.Printing.DetailResult.Fatigue
{
    internal sealed class ShearConnectionBlock_z : BlockProviderBase, IBlockProvider
    {
        public ShearConnectionBlock_z(BlockValues left, BlockValues right)
        {
            Left = left;
            Right = right;
        }

        private BlockValues Left { get; }

        private BlockValues Right { get; }

        public IEnumerable<string> GetLines()
        {
            //z = Minimum { 0,9 · d; d - 2 · nomc}

            string left = Left.ReinforcementNecessary
                ? Left($"z = Minimum {{ 0,9 · {Left.d}; {Left.d} - 2 · {Left.nomc}}}")
                : Left($"z = 0,9 · {Left.d}");

            // When reinforcement is needed, the rule is the minimum of 0,9 · d and d - 2 · nomc;
            // otherwise only 0,9 · d is shown and nomc is not printed.
            string right = Right.ReinforcementNecessary
                ? Right($"z = Minimum {{ 0,9 · {Right.d}; {Right.d} - 2 · {Right.nomc}}}")
                : Right($"z = 0,9 · {Right.d}");

            yield return left + right;
            // The value line prints the supplied z text as it is; the minimum is not evaluated
            // here.
            yield return Left($"z = {Left.z}")
                       + Right($"z = {Right.z}");
        }

        internal struct BlockValues
        {
            public bool ReinforcementNecessary;
            public string d;
            public string nomc;
            public string z;
        }
    }
}
