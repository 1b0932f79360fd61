/*
 * Square-column variant of the Case2 arrangement that also reads an edge distance from Column.e.
 * InitializeCase fills the shared dimension fields from Column.a. Three length methods size
 * girders beside the column from a circle whose radius is ls plus half the column side. One
 * measures along x; the other two measure along y with x0 as the offset, and the variant without a
 * perpendicular joint caps the part that reaches toward the edge.
 */
using Pririra.Calculation.Contracts;
using Pririra.Contracts;
using ProFi.Contracts;
using System;
using System.Drawing.Drawing2D;
using System.Linq;

namespace Pririra.Calculation.ETA
{
    internal class LatticeGirderArrangementSimple075dStrategyCase6 : LatticeGirderArrangementSimple075dStrategyCase2
    {
        public LatticeGirderArrangementSimple075dStrategyCase6()
        {
        }

        protected override void InitializeCase(ILatticeGirderArrangementStrategyModel model)
        {
            // edgeDistance is used only by the cap in
            // BesidesGirderLength_withOut_JointPerpendicularToFDB below.
            edgeDistance = model.Column.e;

            columnDimensionY = model.Column.a;
            columnDimensionY1 = model.Column.a;
            columnDimensionX = model.Column.a;
            columnDimensionX1 = model.Column.a;

            columnFrontWidth = columnDimensionY;
            if (model.LatticeGirder.Direction == ELatticeGirderDirection.Vertical)
            {
                columnFrontWidth = columnDimensionX;
            }

        }

        protected override double BesidesGirderLength(double x0, double y0, double ls)
        {
            if (Math.Pow(ls + (columnDimensionX / 2), 2) - Math.Pow(y0 + (girderWidth / 4), 2) < 0)
            {
                return minGirderLength;
            }
            else
            {
                return Math.Max(minGirderLength, (SellaVia.Math.MathPlus.RoundUp<int>(((Math.Sqrt(Math.Pow(ls + (columnDimensionX / 2), 2) - Math.Pow(y0 + (girderWidth / 4), 2)) - x0) / 200)) + 1) * 200);
            }
        }

        protected override double BesidesGirderLength_with_JointPerpendicularToFDB(double x0, double y0, double ls)
        {
            // This is the chord test of BesidesGirderLength with the axes swapped:
            // columnDimensionY sets the radius, x0 is the offset and y0 is subtracted from the
            // chord.
            if (Math.Pow(ls + (columnDimensionY / 2), 2) - Math.Pow(x0 + (girderWidth / 4), 2) < 0)
            {
                return minGirderLength;
            }
            else
            {
                return Math.Max(minGirderLength, (SellaVia.Math.MathPlus.RoundUp<int>(((Math.Sqrt(Math.Pow(ls + (columnDimensionY / 2), 2) - Math.Pow(x0 + (girderWidth / 4), 2)) - y0) / 200)) + 1) * 200);
            }
        }

        protected override double BesidesGirderLength_withOut_JointPerpendicularToFDB(double x0, double y0, double ls)
        {
            
            // Max(0, …) keeps the square root defined, so an offset outside the circle gives tmp =
            // 0 rather than NaN and the method falls back to minGirderLength.
            double tmp = Math.Sqrt(Math.Max(0,(Math.Pow(ls + (columnDimensionY / 2), 2) - Math.Pow(x0 + (girderWidth / 4), 2))));
          
            // The girder reaches tmp on one side and at most columnDimensionY/2 + edgeDistance −
            // nom_cr on the other. Example: tmp 600, a 400, e 100 and nom_cr 30 cap that side at
            // 270, so the sum is 870, or 4.35 steps before RoundUp<int> and the added step.
            return Math.Max(minGirderLength, (SellaVia.Math.MathPlus.RoundUp<int>(((Math.Min(tmp, (columnDimensionY / 2) + edgeDistance - nom_cr) + tmp) / 200)) + 1) * 200);
        }
    }
}
