/*
 * A Case1 variant that changes only the length of the side girders, measuring from the column's Y
 * dimension and adding half the difference between its X and Y dimensions.
 */
using ProFi.Contracts;
using System;

namespace Pririra.Calculation.ETA
{

    /// <summary>
    /// Sonderfall Stütze am Trägerrand nicht durch FDB voll überdeckt 1a
    /// </summary>
    internal class LatticeGirderArrangementStrategyCase10 : LatticeGirderArrangementStrategyCase1
    {
        public LatticeGirderArrangementStrategyCase10() : base()
        {
        }

        protected override double BesidesGirderLength(double x0, double y0, double ls)
        {
            // A negative term would make Math.Sqrt return NaN, so the minimum length is returned
            // instead.
            if (Math.Pow(ls + this.columnDimensionY / 2.0, 2) - Math.Pow(y0 + this.girderWidth / 4.0, 2) < 0)
                return minGirderLength;
            return Math.Max(minGirderLength, (SellaVia.Math.MathPlus.RoundUp<int>((Math.Sqrt(Math.Pow(ls + this.columnDimensionY / 2.0, 2) - Math.Pow(y0 + this.girderWidth / 4.0, 2)) - x0 + (this.columnDimensionX - this.columnDimensionY) / 2.0) / 200.0) + 1.0) * 200.0);
        }
    }
}
