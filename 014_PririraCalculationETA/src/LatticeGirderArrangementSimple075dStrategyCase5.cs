/*
 * Sets up a square-column variant of the Case1 arrangement. All four column dimensions come from
 * Column.a and the direction vector is the unit x axis. Girders beside the column get a length
 * from a circle around it, rounded to steps of 200.
 */
using Pririra.Calculation.Contracts;
using Pririra.Contracts;
using ProFi.Contracts;
using System;
using System.Drawing.Drawing2D;
using System.Linq;

namespace Pririra.Calculation.ETA
{
    internal class LatticeGirderArrangementSimple075dStrategyCase5 : LatticeGirderArrangementSimple075dStrategyCase1
    {
        public LatticeGirderArrangementSimple075dStrategyCase5()
        {
        }

        protected override void InitializeCase(ILatticeGirderArrangementStrategyModel model)
        {
            columnDimensionY = model.Column.a;
            columnDimensionY1 = model.Column.a;
            columnDimensionX = model.Column.a;
            columnDimensionX1 = model.Column.a;

            // The direction is fixed to positive x whatever the girder direction is; only
            // columnFrontWidth below depends on it, and both of its choices equal a here.
            direktion = new SellaVia.Math.Vector2D(1, 0);

            columnFrontWidth = columnDimensionY;
            if (model.LatticeGirder.Direction == ELatticeGirderDirection.Vertical)
            {
                columnFrontWidth = columnDimensionX;
            }
        }

        protected override double BesidesGirderLength(double x0, double y0, double ls)
        {
            // The radius is ls + columnDimensionX/2 and the offset is y0 + girderWidth/4; an
            // offset outside the circle has no chord, so the minimum length is returned.
            if (Math.Pow(ls + (columnDimensionX / 2), 2) - Math.Pow(y0 + (girderWidth / 4), 2) < 0)
            {
                return minGirderLength;
            }
            else
            {
                // Example: ls 500, a 400, y0 100 and girderWidth 200 give sqrt(700² − 150²) ≈
                // 683.7; minus x0 100 and divided by 200 that is 2.92, which RoundUp<int> turns
                // into a step count before one step is added and the count is multiplied by 200.
                return Math.Max(minGirderLength, (SellaVia.Math.MathPlus.RoundUp<int>(((Math.Sqrt(Math.Pow(ls + (columnDimensionX / 2), 2) - Math.Pow(y0 + (girderWidth / 4), 2)) - x0) / 200)) + 1) * 200);
            }
        }

    }
}
