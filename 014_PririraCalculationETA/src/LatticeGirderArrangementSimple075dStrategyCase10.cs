/*
 * Changes only how besides girder lengths are found. The length reaches a circle of radius ls +
 * Y/2 around the column centre, measured at y0 plus a quarter girder width, and is rounded up to
 * 200 mm steps plus one step.
 */
using SellaVia.Math;
using System;

namespace Pririra.Calculation.ETA
{
    internal class LatticeGirderArrangementSimple075dStrategyCase10 : LatticeGirderArrangementSimple075dStrategyCase1
    {
        public LatticeGirderArrangementSimple075dStrategyCase10()
            : base()
        {
        }
        protected override double BesidesGirderLength(double x0, double y0, double ls)
        {

            // Rows beyond that circle get minGirderLength.
            if (Math.Pow(ls + (columnDimensionY / 2), 2) - Math.Pow(y0 + girderWidth / 4, 2) < 0) return minGirderLength;

            return Math.Max(minGirderLength,
                (MathPlus.RoundUp<int>(
                    (Math.Sqrt(Math.Pow(ls + (columnDimensionY / 2), 2) - Math.Pow(y0 + girderWidth / 4, 2))
                    - x0
                    + (columnDimensionX - columnDimensionY) / 2
                    )
                    / 200) + 1) * 200);
        }

    }
}
