/*
 * Square-column variant of the Simple075d Case4 arrangement that produces the parallel-A layout by
 * reusing the parallel-B one. BuildArrangementsParallelA swaps the two edge distances and rotates
 * the offsets, then lets BuildArrangementsParallelB place the girders. It then turns every girder
 * with a rotation-and-mirror matrix and applies a second scale chosen from Column.PositionOfEdge.
 * Finally it restores the fields, which are shared instance state, so later steps see the
 * InitializeCase values again. The length methods size girders beside the column from a circle
 * around it, rounded to steps of 200.
 */
using Pririra.Calculation.Contracts;
using Pririra.Contracts;
using ProFi.Contracts;
using System;
using System.Drawing.Drawing2D;
using System.Linq;

namespace Pririra.Calculation.ETA
{
    internal class LatticeGirderArrangementSimple075dStrategyCase7 : LatticeGirderArrangementSimple075dStrategyCase4
    {
        public LatticeGirderArrangementSimple075dStrategyCase7()
        {
        }

        protected override void InitializeCase(ILatticeGirderArrangementStrategyModel model)
        {
            // e and c go into separate fields because BuildArrangementsParallelA exchanges them
            // for its pass.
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
            // For the rotated pass the roles of c and e are swapped, so edgeDistanceE holds
            // Column.c while BuildArrangementsParallelB runs.
            edgeDistanceE = model.Column.c;
            edgeDistanceC = model.Column.e;

            columnDimensionY = model.Column.a;
            columnDimensionY1 = model.Column.a;
            columnDimensionX = model.Column.a;
            columnDimensionX1 = model.Column.a;

            double tmp = offsetX0;

            // This rotates the offsets to match the swapped layout: (100, 50) becomes (50, −100).
            offsetX0 = offsetY0;
            offsetY0 = -tmp;

            BuildArrangementsParallelB(model, h);

            // Rotate and Scale both prepend by default in System.Drawing, so this matrix maps a
            // point (x, y) to (−y, −x), a reflection across the line y = −x.
            Matrix m = new Matrix();
            m.Rotate(90);
            m.Scale(-1, 1);

            // Each girder is cast to LatticeGirderBase to reach Transform; a girder of any other
            // type makes the cast throw InvalidCastException.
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
                // PositionOfEdge is compared with == rather than tested as flags. Only exactly
                // Top|Right or Bottom|Left flips both axes, a 180° turn about the origin; any
                // other value except None gets Scale(1, 1), which leaves the girders as they are.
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

            // Restores the case fields so later steps see the unrotated column: a is read for all
            // four dimensions, as in InitializeCase.
            edgeDistanceE = model.Column.e;
            edgeDistanceC = model.Column.c;

            columnDimensionY = model.Column.a;
            columnDimensionY1 = model.Column.a;
            columnDimensionX = model.Column.a;
            columnDimensionX1 = model.Column.a;

            tmp = offsetX0;

            // This is the inverse of the earlier swap: (50, −100) goes back to (100, 50), provided
            // the offsets were not changed in between.
            offsetX0 = -offsetY0;
            offsetY0 = tmp;
        }

        protected override double BesidesGirderLength(double x0, double y0, double ls)
        {
            if (Math.Pow(ls + (columnDimensionX / 2), 2) - Math.Pow(y0 + (girderWidth / 4), 2) < 0)
            {
                return minGirderLength;
            }
            else
            {
                // Example: ls 400 and a 400 give a radius of 600; with y0 0 and girderWidth 200
                // the offset is 50, so the chord is sqrt(360000 − 2500) ≈ 597.9 before x0 is
                // subtracted.
                return Math.Max(minGirderLength, (SellaVia.Math.MathPlus.RoundUp<int>(((Math.Sqrt(Math.Pow(ls + (columnDimensionX / 2), 2) - Math.Pow(y0 + (girderWidth / 4), 2)) - x0) / 200)) + 1) * 200);
            }
        }

        protected override double BesidesGirderLength_with_JointPerpendicularToFDB(double x0, double y0, double ls)
        {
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
            double tmp = Math.Sqrt(Math.Max(0, (Math.Pow(ls + (columnDimensionY / 2), 2) - Math.Pow(x0 + (girderWidth / 4), 2))));

            // edgeDistanceE holds Column.c during BuildArrangementsParallelA and Column.e
            // otherwise, so this cap depends on which pass is running when the method is called.
            return Math.Max(minGirderLength, (SellaVia.Math.MathPlus.RoundUp<int>(((Math.Min(tmp, (columnDimensionY / 2) + edgeDistanceE - nom_cr) + tmp) / 200)) + 1) * 200);
        }
    }
}
