/*
 * Zero-cover variant of the Simple075d Case4 arrangement. Both concrete-cover getters return 0,
 * and InitializeCase clears the edge distances and nom_cr, setting an edge distance only for a
 * perpendicular, off-centre joint. BuildArrangementsParallelA reuses BuildArrangementsParallelB
 * through rotated offsets and a rotation-and-mirror of the resulting girders, then restores the
 * offsets; it leaves the edge-distance and dimension fields as InitializeCase set them.
 */
using Pririra.Calculation.Contracts;
using Pririra.Contracts;
using ProFi.Contracts;
using System.Drawing.Drawing2D;

namespace Pririra.Calculation.ETA
{
    internal class LatticeGirderArrangementSimple075dStrategyCase8 : LatticeGirderArrangementSimple075dStrategyCase4
    {
        public LatticeGirderArrangementSimple075dStrategyCase8()
        {
        }

        protected override double GetConcreteCoverTop_co(ILatticeGirderArrangementStrategyModel model)
        {
            return 0;
        }

        protected override double GetConcreteCoverBottom_cu(ILatticeGirderArrangementStrategyModel model)
        {
            return 0;
        }

        protected override void InitializeCase(ILatticeGirderArrangementStrategyModel model)
        {
            edgeDistanceE = 0;
            edgeDistanceC = 0;
            nom_cr = 0;

            // This applies only when the joint is perpendicular and aligned off-centre in the
            // girder's own direction: horizontal girders check the horizontal alignment, vertical
            // girders the vertical one.
            if ((model.LatticeGirder.Direction == ELatticeGirderDirection.Horizontal && model.LatticeGirder.JointPerpendicularToFDB && model.LatticeGirder.JointHorizontalAlignment != EJointHorizontalAlignment.Center) || (model.LatticeGirder.Direction == ELatticeGirderDirection.Vertical && model.LatticeGirder.JointPerpendicularToFDB && model.LatticeGirder.JointVerticalAlignment != EJointVerticalAlignment.Center))
            {
                // Example: a 300 gives 450 − 300 + 40 = 190; any a above 490 makes the value
                // negative.
                edgeDistanceE = 450 - model.Column.a + 40;
            }

            columnDimensionY = model.Column.a;
            // Y and X both take a and a1, so the column is treated the same in both directions.
            columnDimensionY1 = model.Column.a1;
            columnDimensionX = model.Column.a;
            columnDimensionX1 = model.Column.a1;

            columnFrontWidth = columnDimensionY;
            if (model.LatticeGirder.Direction == ELatticeGirderDirection.Vertical)
            {
                columnFrontWidth = columnDimensionX;
            }
        }

        protected override void BuildArrangementsParallelA(ILatticeGirderArrangementStrategyModel model, double h)
        {
          

            double tmp = offsetX0;

            // The offset (100, 50) becomes (50, −100) for the pass, and the swap after the
            // transforms turns it back.
            offsetX0 = offsetY0;
            offsetY0 = -tmp;

            BuildArrangementsParallelB(model, h);

            // With System.Drawing's default prepend order this matrix maps (x, y) to (−y, −x).
            Matrix m = new Matrix();
            m.Rotate(90);
            m.Scale(-1, 1);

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
                // This is an exact comparison: only the two diagonal combinations flip both axes,
                // and every other edge value keeps a scale of 1.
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

            tmp = offsetX0;

            offsetX0 = -offsetY0;
            offsetY0 = tmp;


        }

    }
}
