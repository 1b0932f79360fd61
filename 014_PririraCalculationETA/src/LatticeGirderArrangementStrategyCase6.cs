/*
 * A Case2 variant for a square column with an edge distance from Column.e. It overrides three side
 * girder length rules, each rounding up to whole 200 steps, adding one more step and never going
 * below minGirderLength.
 */
using ProFi.Contracts;
using SellaVia.Math;
using System;
using Pririra.Calculation.Contracts;

namespace Pririra.Calculation.ETA
{

    /// <summary>
    /// Sonderfall 4:
    /// Stütze liegt außerhalb am Deckenrand.
    /// </summary>
    internal class LatticeGirderArrangementStrategyCase6 : LatticeGirderArrangementStrategyCase2
    {
        public LatticeGirderArrangementStrategyCase6() : base()
        {
        }

        protected override void InitializeCase(ILatticeGirderArrangementStrategyModel model)
        {
            // edgeDistance caps the length in the rule without a perpendicular joint below.
            this.edgeDistance = model.Column.e;
            this.columnDimensionY = model.Column.a;
            this.columnDimensionY1 = model.Column.a;
            this.columnDimensionX = model.Column.a;
            this.columnDimensionX1 = model.Column.a;
            this.columnFrontWidth = this.columnDimensionY;
            if (model.LatticeGirder.Direction == ELatticeGirderDirection.Vertical)
                this.columnFrontWidth = this.columnDimensionX;
        }


        protected override double BesidesGirderLength(double x0, double y0, double ls)
        {
            if (Math.Pow(ls + this.columnDimensionX / 2.0, 2) - Math.Pow(y0 + this.girderWidth / 4.0, 2) < 0)
                return minGirderLength;
            return Math.Max(minGirderLength, (SellaVia.Math.MathPlus.RoundUp<int>((Math.Sqrt(Math.Pow(ls + this.columnDimensionX / 2.0, 2) - Math.Pow(y0 + this.girderWidth / 4.0, 2)) - x0) / 200.0) + 1.0) * 200.0);
        }

        protected override double BesidesGirderLength_with_JointPerpendicularToFDB(double x0, double y0, double ls)
        {
            // This mirrors BesidesGirderLength with x0 and y0 swapped and the Y dimension in the
            // radius; a negative term again returns the minimum.
            if (Math.Pow(ls + this.columnDimensionY / 2.0, 2) - Math.Pow(x0 + this.girderWidth / 4.0, 2) < 0)
                return minGirderLength;
            return Math.Max(minGirderLength, (SellaVia.Math.MathPlus.RoundUp<int>((Math.Sqrt(Math.Pow(ls + this.columnDimensionY / 2.0, 2) - Math.Pow(x0 + this.girderWidth / 4.0, 2)) - y0) / 200.0) + 1) * 200.0);
        }

        protected override double BesidesGirderLength_withOut_JointPerpendicularToFDB(double x0, double y0, double ls)
        {
            // A negative term is clamped to 0 here instead of returning the minimum early.
            double torsionLessPart = Math.Sqrt(Math.Max(0,Math.Pow(ls + this.columnDimensionY / 2.0, 2) - Math.Pow(x0 + this.girderWidth / 4.0, 2)));    
            // The first summand is capped by columnDimensionY / 2 + edgeDistance − nom_cr.
            // Example: torsionLessPart 400, column 300, edge 100 and nom_cr 30 give a cap of 220;
            // (220 + 400) / 200 rounds up to 4, and one more step gives 1000.
            return Math.Max(minGirderLength, (SellaVia.Math.MathPlus.RoundUp<int>((Math.Min(torsionLessPart, this.columnDimensionY / 2.0 + this.edgeDistance - this.nom_cr) + torsionLessPart) / 200.0) + 1) * 200.0);
        }
    }
}
