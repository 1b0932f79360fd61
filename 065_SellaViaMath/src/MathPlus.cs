using System;
using System.Globalization;

namespace SellaVia.Math
{
    /// <summary>
    /// Rounding helpers. Digits may be negative (-1 rounds to tens). Round first takes the value to
    /// 15 significant digits, so that a half is a half; RoundUp and RoundDown take it as it is.
    /// </summary>
    public static class MathPlus
    {
        public static double RoundUp(double value, int digits = 0)
        {
            return Apply(value, digits, (Func<double, double>)System.Math.Ceiling);
        }

        public static double RoundDown(double value, int digits = 0)
        {
            return Apply(value, digits, (Func<double, double>)System.Math.Floor);
        }

        /// <summary>Rounds half to even, as Math.Round does, unless mode says otherwise.</summary>
        public static double Round(double value, int digits = 0, MidpointRounding mode = MidpointRounding.ToEven)
        {
            return Apply(value, digits, v => decimal.Round(v, mode));
        }

        public static T RoundUp<T>(double value, int digits = 0)
        {
            return To<T>(RoundUp(value, digits));
        }

        public static T RoundDown<T>(double value)
        {
            return To<T>(RoundDown(value));
        }

        public static T Round<T>(double value)
        {
            return To<T>(Round(value));
        }

        /// <summary>The smallest multiple of factor that is not below value, e.g. 12 and 5 give 15.</summary>
        public static double RoundUpCommonFactor(double value, double factor)
        {
            return RoundUp(value / factor) * factor;
        }

        /// <summary>Linear interpolation: y at x on the line through (x1, y1) and (x2, y2).</summary>
        public static double Interpolation(double x1, double y1, double x2, double y2, double x)
        {
            return y1 + (y2 - y1) * (x - x1) / (x2 - x1);
        }

        public static string FormatString(double value)
        {
            return FormatString(value, 3, 0);
        }

        /// <summary>
        /// The value with enough decimals for mainDigits significant digits, at least
        /// decimalDigits, trailing zeros left out: 12.345 with 3 and 0 gives "12.3".
        /// </summary>
        public static string FormatString(double value, int mainDigits, int decimalDigits)
        {
            double a = System.Math.Abs(value);
            int integerDigits = a < 1 ? 0 : (int)System.Math.Floor(System.Math.Log10(a)) + 1;
            int decimals = System.Math.Max(decimalDigits, mainDigits - integerDigits);
            return value.ToString("0." + new string('#', decimals), CultureInfo.CurrentCulture);
        }

        static double Apply(double value, int digits, Func<double, double> round)
        {
            double factor = System.Math.Pow(10, System.Math.Abs(digits));
            return digits >= 0 ? round(value * factor) / factor : round(value / factor) * factor;
        }

        static double Apply(double value, int digits, Func<decimal, decimal> round)
        {
            if (double.IsNaN(value) || System.Math.Abs(value) > 1e15) return value;
            decimal factor = 1;
            for (int i = 0; i < System.Math.Abs(digits); i++) factor *= 10;
            decimal v = (decimal)value;
            return (double)(digits >= 0 ? round(v * factor) / factor : round(v / factor) * factor);
        }

        static T To<T>(double value)
        {
            return (T)Convert.ChangeType(value, typeof(T), CultureInfo.InvariantCulture);
        }
    }

    /// <summary>The helpers of MathPlus as extensions of double, e.g. x.RoundUp&lt;int&gt;().</summary>
    public static class DoubleExtensions
    {
        public static T RoundUp<T>(this double value, int digits = 0)
        {
            return MathPlus.RoundUp<T>(value, digits);
        }

        public static double RoundDown(this double value, int digits = 0)
        {
            return MathPlus.RoundDown(value, digits);
        }

        public static T Round<T>(this double value)
        {
            return MathPlus.Round<T>(value);
        }

        public static double Pow(this double value, double exponent)
        {
            return System.Math.Pow(value, exponent);
        }
    }
}
