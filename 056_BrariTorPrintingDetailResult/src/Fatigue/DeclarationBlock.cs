/*
 * Prints a symbol with its left and right value on one line.
 */
using System.Collections.Generic;

namespace BrariTor.Printing.DetailResult.Fatigue
{
    internal sealed class DeclarationBlock : BlockProviderBase, IBlockProvider
    {
        #region Constructors

        public DeclarationBlock(string symbol, string leftValue, string rightValue) : base()
        {
            Symbol = symbol;
            LeftValue = leftValue;
            RightValue = rightValue;
        }

        #endregion

        #region Properties

        public string Symbol { get; }
        public string LeftValue { get; }
        public string RightValue { get; }

        #endregion

        #region IBlockProvider

        public IEnumerable<string> GetLines()
        {
            // Values that are equal by ordinal string comparison are shown once and centered, as
            // in "x = 30". Otherwise both assignments share a line, with the right one after the
            // right tab token.
            if (LeftValue == RightValue)
            {
                yield return Center(Symbol + " = " + LeftValue);
            }
            else
            {
                yield return Left(Symbol + " = " + LeftValue) + Right(Symbol + " = " + RightValue);
            }
        }

        #endregion
    }
}
