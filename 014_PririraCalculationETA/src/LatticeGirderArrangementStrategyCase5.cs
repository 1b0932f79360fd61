/*
 * A Case1 variant for a square column: every column dimension is Column.a, the direction is fixed
 * along X, and side girder lengths use the X dimension.
 */
using Pririra.Calculation.Contracts;
using ProFi.Contracts;
using SellaVia.Math;
using System;

namespace Pririra.Calculation.ETA
{

    /// <summary>
    /// Sonderfall 3.2: Stütze ist mit Walzträger gasteilt (eingebaut).
    /// </summary>
    internal class LatticeGirderArrangementStrategyCase5 : LatticeGirderArrangementStrategyCase1
    {
        public LatticeGirderArrangementStrategyCase5() : base()
        {
        }

        protected override void InitializeCase(ILatticeGirderArrangementStrategyModel model)
        {
            this.columnDimensionY = model.Column.a;
            this.columnDimensionY1 = model.Column.a;
            this.columnDimensionX = model.Column.a;
            this.columnDimensionX1 = model.Column.a;
            this.direktion = new Vector2D(1.0, 0.0);
            // Both choices equal Column.a here, so the front width is the same either way.
            this.columnFrontWidth = this.columnDimensionY;
            if (model.LatticeGirder.Direction == ELatticeGirderDirection.Vertical)
                this.columnFrontWidth = this.columnDimensionX;
        }

        protected override double BesidesGirderLength(double x0, double y0, double ls)
        {
            if (Math.Pow(ls + this.columnDimensionX / 2.0, 2) - Math.Pow(y0 + this.girderWidth / 4.0, 2) < 0)
                return minGirderLength;
            // Example: ls 500, column 300, y0 100 and girderWidth 400 give sqrt(650² − 200²) ≈
            // 618.5; with x0 100, 518.5 / 200 rounds up to 3, and one more step gives 800.
            return Math.Max(minGirderLength, (SellaVia.Math.MathPlus.RoundUp<int>((Math.Sqrt(Math.Pow(ls + this.columnDimensionX / 2.0, 2) - Math.Pow(y0 + this.girderWidth / 4.0, 2)) - x0) / 200.0) + 1.0) * 200.0);
        }
    }

}
