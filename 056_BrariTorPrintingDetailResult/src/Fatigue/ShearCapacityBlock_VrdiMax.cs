/*
 * Prints the maximum interface shear check for two sides: a centered line stating the capacity, a
 * line comparing that capacity with each side's acting value, and a verdict line per side. The
 * compare line reports the operators it chose through out parameters and the summary line reuses
 * them, so the summary must be built after the compare line.
 */
using System.Collections.Generic;

namespace BrariTor.Printing.DetailResult.Fatigue
{
    internal sealed class ShearCapacityBlock_VrdiMax : BlockProviderBase, IBlockProvider
    {
        public ShearCapacityBlock_VrdiMax(BlockValues values)
        {
            Values = values;
        }

        public BlockValues Values { get; }

        public IEnumerable<string> GetLines()
        {
            yield return Center($"{Varnames.ShearCapacity.VrdiMax} = {Values.Texts.VRdiMax} (0,5 * Obergrenze nach Z-15.1-93, Tab. 1a)");

            yield return GetCompareLine(out string compareOperatorLeft, out string compareOperatorRight);
            yield return GetSummaryLine(compareOperatorLeft, compareOperatorRight);
        }

        public string GetCompareLine(out string compareOperatorLeft, out string compareOperatorRight)
        {
            // The capacity is the left operand and the acting value the right one, compared at
            // three decimals; the same numeric VRdiMax serves both sides.
            compareOperatorLeft = BlockFactories.CompareOperator(Values.Values.VRdiMax, Values.Values.VEdiLeft, 3);
            compareOperatorRight = BlockFactories.CompareOperator(Values.Values.VRdiMax, Values.Values.VEdiRight, 3);

            var left = $"{compareOperatorLeft} {Varnames.ShearCapacity.VEdi(ESide.Left)} = {Values.Texts.VEdiLeft}";
            var right = $"{compareOperatorRight} {Varnames.ShearCapacity.VEdi(ESide.Right)} = {Values.Texts.VEdiRight}";

            return Left(left) + Right(right);
        }

        public string GetSummaryLine(string compareOperatorLeft, string compareOperatorRight)
        {
            // Any operator containing "<" (capacity below demand) yields the failure text wrapped
            // in red color markup; every other operator yields the confirmation text.
            var left = $"{Varnames.ArrowToRight} " + (compareOperatorLeft.Contains("<") ? "</Color/Red/>max.Tragf\u00e4higkeit der Querkraft nicht erf\u00fcllt!</Color/>" : "max. Tragf\u00e4higkeit der Querkraft nachgewiesen!");
            var right = $"{Varnames.ArrowToRight} " + (compareOperatorRight.Contains("<") ? "</Color/Red/>max.Tragf\u00e4higkeit der Querkraft nicht erf\u00fcllt!</Color/>" : "max. Tragf\u00e4higkeit der Querkraft nachgewiesen!");

            return Left(left) + Right(right);
        }

        internal struct BlockValues
        {
            public Text Texts;
            /// <summary>
            /// The numbers in Values drive the comparisons, while Texts supplies the already
            /// formatted strings that get printed.
            /// </summary>
            public Calculation Values;

            internal struct Calculation
            {
                public double VRdiMax;
                public double VEdiLeft;
                public double VEdiRight;
            }

            internal struct Text
            {
                public string VRdiMax;
                public string VEdiLeft;
                public string VEdiRight;
            }
        }
    }
}
