/*
 * Prints a two-sided shear fatigue check: a general formula line, then the same formula with
 * numbers filled in for the left and the right side. The sign of each side's VedMinMaxRatio picks
 * between a 0,5 + 0,45 form capped by a concrete-dependent maximum and a 0,5 minus form without a
 * cap. GetFormula and GetValuedFormula must branch the same way so that the printed formula
 * matches the numbers under it. Display strings come from BlockValues, while the ratios are
 * computed from CalculationValues.
 */
using System;
using System.Collections.Generic;
using System.Text.RegularExpressions;

namespace BrariTor.Printing.DetailResult.Fatigue
{
    internal sealed class ShearCapacityBlock_Goodman : BlockProviderBase, IBlockProvider
    {
        public ShearCapacityBlock_Goodman(BlockValues left, CalculationValues leftCalculation, BlockValues right, CalculationValues rightCalculation)
        {
            Left = left;
            LeftCalculation = leftCalculation;
            Right = right;
            RightCalculation = rightCalculation;
        }

        private BlockValues Left { get; }

        private CalculationValues LeftCalculation { get; }

        private BlockValues Right { get; }

        private CalculationValues RightCalculation { get; }

        public IEnumerable<string> GetLines()
        {
            // When both sides yield the same formula text it is printed once, centered; otherwise
            // each side gets its own half of one line.
            if (string.Equals(GetFormula(Left), GetFormula(Right)))
            {
                yield return Center(GetFormula(Left));
            }
            else
            {
                yield return Left(GetFormula(Left)) + Right(GetFormula(Right));
            }

            var leftSource = GetValuedFormula(Left, LeftCalculation);
            var rightSource = GetValuedFormula(Right, RightCalculation);

            // The two arrays can differ in length, so the loop runs to the longer one and pads the
            // shorter side with empty text; both current branches return three lines.
            for (var i = 0; i < Math.Max(leftSource.Length, rightSource.Length); i++)
            {
                var left = i < leftSource.Length ? leftSource[i] : string.Empty;
                var right = i < rightSource.Length ? rightSource[i] : string.Empty;

                yield return Left(left) + Right(right);
            }
        }

        private int GetFck(string concrete)
        {
            var pattern = "C(?<fck>\\d+)/(\\d+)";
            // Reads the number after "C" in a class such as "C30/37", giving 30; if the text does
            // not match, the group value is empty and int.Parse throws FormatException.
            return int.Parse(Regex.Match(concrete, pattern).Groups["fck"].Value);
        }

        private double GetMaxRatio(string concrete)
        {
            // Example: C30/37 gives 30 and a cap of 0.9, C55/67 gives 55 and 0.8; exactly 50 still
            // gets 0.9.
            return GetFck(concrete) <= 50 ? 0.9 : 0.8;
        }

        private string GetFormula(BlockValues values)
        {
            return values.VedMinMaxRatio >= 0
                ? $"(|{Varnames.ShearCapacity.VedMax}| / |{Varnames.ShearCapacity.Vrdc}|) {Varnames.LowerEqual} 0,5 + 0,45(|{Varnames.ShearCapacity.VedMin}| / |{Varnames.ShearCapacity.Vrdc}|) {Varnames.LowerEqual} {GetMaxRatio(values.Concrete)}"
                : $"(|{Varnames.ShearCapacity.VedMax}| / |{Varnames.ShearCapacity.Vrdc}|) {Varnames.LowerEqual} 0,5 - (|{Varnames.ShearCapacity.VedMin}| / |{Varnames.ShearCapacity.Vrdc}|)";
        }

        private string[] GetValuedFormula(BlockValues values, CalculationValues calculation)
        {
            // Both ratios divide by |Vrdc|; a zero Vrdc gives infinity or NaN in double
            // arithmetic, not an exception.
            var left = Math.Abs(calculation.VedMax) / Math.Abs(calculation.Vrdc);

            if (values.VedMinMaxRatio >= 0)
            {
                // Example: VedMax 40, VedMin 20 and Vrdc 100 give 0.40 on the left and 0.5 + 0.45
                // · 0.20 = 0.59 on the right, and for C30/37 the chain 0.40, 0.59 is then compared
                // against the cap 0.9.
                var right = 0.5 + 0.45 * Math.Abs(calculation.VedMin / Math.Abs(calculation.Vrdc));
                var max = GetMaxRatio(values.Concrete);

                var condition = string.Join(" ", new string[]
                {
                    BlockFactories.ValueString(left, 2),
                    BlockFactories.CompareOperator(left, right, 2),
                    BlockFactories.ValueString(right, 2),
                    BlockFactories.CompareOperator(right, max, 2),
                    BlockFactories.ValueString(max, 2),
                });

                return new[]
                {
                    $"|{values.VedMax}| / |{values.Vrdc}| = {BlockFactories.ValueString(left, 2)}",
                    $"0,5 + 0,45 · (|{values.VedMin}| / |{values.Vrdc}|) = {BlockFactories.ValueString(right, 2)}",
                    condition
                };
            }
            else
            {
                // Example: VedMin -20 with Vrdc 100 gives 0.5 - 0.20 = 0.30, so a left ratio of
                // 0.40 is compared against 0.30.
                var right = 0.5 - Math.Abs(calculation.VedMin / Math.Abs(calculation.Vrdc));
                var condition = string.Join(" ", new string[]
                {
                    BlockFactories.ValueString(left, 2),
                    BlockFactories.CompareOperator(left, right, 2),
                    BlockFactories.ValueString(right, 2),
                });

                return new[]
                {
                    $"|{values.VedMax}| / |{values.Vrdc}| = {BlockFactories.ValueString(left, 2)}",
                    $"0,5 - (|{values.VedMin}| / |{values.Vrdc}|) = {BlockFactories.ValueString(right, 2)}",
                    condition
                };
            }
        }

        internal struct BlockValues
        {
            public double VedMinMaxRatio;
            public string VedMin;
            public string VedMax;
            public string Vrdc;
            public string Concrete;
        }

        internal struct CalculationValues
        {
            public double VedMin;
            public double VedMax;
            public double Vrdc;
        }
    }
}
