/*
 * Prints the fatigue cotangent as the square root of the plain cotangent. One centered general
 * line comes first. Then one line shows both sides' inputs and one line shows both results, with
 * the left side first and the right side after the right tab.
 */
using System.Collections.Generic;
using BrariTor.Calculation;

namespace BrariTor.Printing.DetailResult.Fatigue
{
    internal sealed class ShearCapacityBlock_cotThetafat : BlockProviderBase, IBlockProvider
    {
        #region Constructors

        public ShearCapacityBlock_cotThetafat(BlockValues left, BlockValues right) : base()
        {
            Left = left;
            Right = right;
        }

        #endregion

        #region Properties

        private BlockValues Left { get; }
        private BlockValues Right { get; }

        #endregion

        #region IBlockProvider

        public IEnumerable<string> GetLines()
        {
            yield return Center(Varnames.ShearCapacity.CotThetafat(ESide.None) + " = √(" + Varnames.ShearCapacity.CotTheta(ESide.None) + ")");
            // Left(...) and Right(...) call the base methods, because an invocation in C# ignores
            // the non-invocable properties of the same name. Left.cotTheta reads the property.
            yield return Left(Varnames.ShearCapacity.CotThetafat(ESide.Left) + " = √(" + Left.cotTheta + ")") + Right(Varnames.ShearCapacity.CotThetafat(ESide.Right) + " = √(" + Right.cotTheta + ")");
            yield return Left(Varnames.ShearCapacity.CotThetafat(ESide.Left) + " = " + Left.cotThetafat) + Right(Varnames.ShearCapacity.CotThetafat(ESide.Right) + " = " + Right.cotThetafat);
        }

        #endregion

        internal struct BlockValues
        {
            public string cotTheta;
            public string cotThetafat;
        }
    }
}
