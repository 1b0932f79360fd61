/*
 * Shared helpers of the fatigue block factories. They turn numbers and measured quantities into
 * display strings with units, build Declaration blocks for symbol lines, and give CompareOperator
 * for printing the relation between two values.
 */
using SellaVia.Measurement;
using System;
using System.Globalization;

namespace BrariTor.Printing.DetailResult.Fatigue
{
    public static partial class BlockFactories
    {
        #region Properties

        /// <summary>
        /// Only ValueString(double, int) reads this; the other overloads format with the current
        /// culture. When it is null, the current culture applies there too.
        /// </summary>
        public static NumberFormatInfo NumberFormat { get; set; }

        #endregion

        #region Public methods

        public static IBlockProvider Declaration(string symbol, string left, string right)
        {
            return new DeclarationBlock(symbol, left, right);
        }

        #endregion

        #region Internal methods

        internal static string ValueString(double value, int digits)
        {
            return value.ToString(string.Format("N{0}", digits), NumberFormat);
        }

        /// <summary>
        /// N/m prints whole numbers and kN/m one decimal. Any other unit uses the default double
        /// format.
        /// </summary>
        internal static string ValueString(Lineload value, MeasurementUnit<Lineload> unit)
        {
            switch (unit.Symbol)
            {
                case "N/m":
                    return string.Concat(value.get_Value(unit).ToString("0"), " ", unit.Symbol);
                case "kN/m":
                    return string.Concat(value.get_Value(Lineload.kN_m).ToString("0.0"), " ", Lineload.kN_m.Symbol);
                default:
                    return string.Concat(value.get_Value(unit).ToString(), " ", unit.Symbol);
            }
        }

        internal static string ValueString(Linear value)
        {
            return string.Concat(value.get_Value(Linear.mm).ToString("0"), " ", Linear.mm.Symbol);
        }

        internal static string ValueString(Distributedload value)
        {
            // The number of decimals depends on the size of the value. 45.3 has a truncated log10
            // of 1 and prints with "0.##". 250 and 5000 use "0.#". Values below 10, or from 10000
            // up, use "0.###", so 0.5 prints as 0.5.
            int exponent = (int) Math.Truncate(Math.Log10(value.get_Value(Distributedload.N_mm2)));
            string format;

            switch (exponent)
            {
                case 1:
                    format = "0.##";
                    break;
                case 2:
                case 3:
                    format = "0.#";
                    break;
                default:
                    format = "0.###";
                    break;
            }

            return string.Concat(value.get_Value(Distributedload.N_mm2).ToString(format), " ", Distributedload.N_mm2.Symbol);
        }

        internal static string ValueString(Distributedload value, int digits)
        {
            // Unlike the overload above, the N format adds group separators and always shows the
            // given number of decimals.
            string format = string.Format("N{0}", digits);
            return string.Concat(value.get_Value(Distributedload.N_mm2).ToString(format), " ", Distributedload.N_mm2.Symbol);
        }

        #endregion

        internal static string ValueString(Degree value)
        {
            return string.Concat(value.get_Value(Degree.DEG).ToString("0.##"), Degree.DEG.Symbol);
        }

        internal static string CompareOperator(double value1, double value2, int digits)
        {
            // Both values are rounded first. With two digits, 0.994 and 0.996 compare as 0.99 and
            // 1.00 and give " < ". Values that are equal after rounding give " = ".
            switch (Math.Round(value1, digits).CompareTo(Math.Round(value2, digits)))
            {
                case -1:
                    return " < ";
                case 1:
                    return " > ";
                default:
                    return " = ";
            }
        }
    }
}
