/*
 * Square-column variant of the general Case4 arrangement. BuildArrangementsParallelA produces the
 * parallel-A layout by running BuildArrangementsParallelB with swapped edge distances and rotated
 * offsets, then transforms every resulting girder. It applies a rotation-and-mirror matrix and
 * then a scale chosen from Column.PositionOfEdge. Afterwards it puts the shared fields back, so
 * anything running later sees the InitializeCase values. The length methods size girders beside
 * the column from a circle whose radius is ls plus half the column side, rounded to steps of 200.
 */
using Pririra.Calculation.Contracts;
using Pririra.Contracts;
using ProFi.Contracts;
using System;
using System.Drawing.Drawing2D;
using System.Linq;

namespace Pririra.Calculation.ETA
{
    internal class LatticeGirderArrangementStrategyCase7 : LatticeGirderArrangementStrategyCase4
    {
        public LatticeGirderArrangementStrategyCase7()
        {
        }

        protected override void InitializeCase(ILatticeGirderArrangementStrategyModel model)
        {
            // e and c are stored separately because BuildArrangementsParallelA exchanges them
            // while it runs.
            edgeDistanceE = model.Column.e;
            edgeDistanceC = model.Column.c;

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

        protected override void BuildArrangementsParallelA(ILatticeGirderArrangementStrategyModel model, double h)
        {
            // For the rotated pass edgeDistanceE takes Column.c and edgeDistanceC takes Column.e.
            edgeDistanceE = model.Column.c;
            edgeDistanceC = model.Column.e;

            columnDimensionY = model.Column.a;
            columnDimensionY1 = model.Column.a;
            columnDimensionX = model.Column.a;
            columnDimensionX1 = model.Column.a;

            double tmp = offsetX0;

            // This rotates the offsets for the pass; for example (100, 50) becomes (50, −100).
            offsetX0 = offsetY0;
            offsetY0 = -tmp;

            BuildArrangementsParallelB(model, h);

            // Rotate and Scale prepend by default, so the combined matrix maps (x, y) to (−y, −x).
            Matrix m = new Matrix();
            m.Rotate(90);
            m.Scale(-1, 1);

            // Every girder is cast to LatticeGirderBase for Transform; a girder of any other type
            // makes the cast throw InvalidCastException.
            foreach (var arrangement in Arrangements)
            {
                foreach (var latticeGirder in arrangement.LatticeGirders)
                {
                    ((LatticeGirderBase)latticeGirder).Transform(m);
                }
            }

            if (model.Column.PositionOfEdge != EPositionOfEdge.None)
            {
                m = new Matrix();
                int signX = 1;
                int signY = 1;
                // With == only exactly Top|Right or Bottom|Left flips both axes; other non-None
                // values give Scale(1, 1), which changes nothing.
                if (model.Column.PositionOfEdge == (EPositionOfEdge.Top | EPositionOfEdge.Right) || model.Column.PositionOfEdge == (EPositionOfEdge.Bottom | EPositionOfEdge.Left))
                {
                    signX = -1;
                    signY = -1;
                }

                m.Scale(signX, signY);

                foreach (var arrangement in Arrangements)
                {
                    foreach (var latticeGirder in arrangement.LatticeGirders)
                    {
                        ((LatticeGirderBase)latticeGirder).Transform(m);
                    }
                }
            }

            // Restores the fields for later steps, using the square side a as in InitializeCase.
            edgeDistanceE = model.Column.e;
            edgeDistanceC = model.Column.c;

            columnDimensionY = model.Column.a;
            columnDimensionY1 = model.Column.a;
            columnDimensionX = model.Column.a;
            columnDimensionX1 = model.Column.a;

            tmp = offsetX0;

            // This undoes the earlier swap: (50, −100) returns to (100, 50), provided nothing else
            // changed the offsets.
            offsetX0 = -offsetY0;
            offsetY0 = tmp;
        }


        protected override double BesidesGirderLength(double x0, double y0, double ls)
        {
            // A negative radicand means y0 + girderWidth/4 lies outside the circle of radius ls +
            // columnDimensionX/2, so there is no chord and the minimum length is used.
            if (Math.Pow(ls + (columnDimensionX / 2), 2) - Math.Pow(y0 + (girderWidth / 4), 2) < 0)
            {
                return minGirderLength;
            }
            else
            {
                // Example: ls 500, a 400, y0 100 and girderWidth 200 give a chord of ≈ 683.7;
                // minus x0 100 that is 583.7, or 2.92 steps before RoundUp<int> and the added
                // step.
                return Math.Max(minGirderLength, (SellaVia.Math.MathPlus.RoundUp<int>(((Math.Sqrt(Math.Pow(ls + (columnDimensionX / 2), 2) - Math.Pow(y0 + (girderWidth / 4), 2)) - x0) / 200)) + 1) * 200);
            }
        }

        protected override double BesidesGirderLength_with_JointPerpendicularToFDB(double x0, double y0, double ls)
        {
            // Here the axes are swapped: columnDimensionY sets the radius, x0 the offset, and y0
            // is subtracted below.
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
            // Max(0, …) turns an offset outside the circle into tmp = 0 rather than NaN.
            double tmp = Math.Sqrt(Math.Max(0, (Math.Pow(ls + (columnDimensionY / 2), 2) - Math.Pow(x0 + (girderWidth / 4), 2))));

            // The far side is capped at columnDimensionY/2 + edgeDistanceE − nom_cr, and
            // edgeDistanceE is Column.c during BuildArrangementsParallelA and Column.e otherwise.
            // Example: tmp 600 with a cap of 270 gives 870.
            return Math.Max(minGirderLength, (SellaVia.Math.MathPlus.RoundUp<int>(((Math.Min(tmp, (columnDimensionY / 2) + edgeDistanceE - nom_cr) + tmp) / 200)) + 1) * 200);
        }
    }
}
