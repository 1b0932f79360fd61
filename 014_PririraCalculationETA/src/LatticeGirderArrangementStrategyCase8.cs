/*
 * Zero-cover variant of the general Case4 arrangement. Both cover getters return 0, the edge
 * distances start at 0, and nom_cr comes from a static value shared by all instances. An edge
 * distance is set only for a perpendicular, off-centre joint. BuildArrangementsParallelA reuses
 * BuildArrangementsParallelB through rotated offsets, transforms the resulting girders, then
 * restores the offsets, leaving the other fields as InitializeCase set them.
 */
using Pririra.Calculation.Contracts;
using Pririra.Contracts;
using ProFi.Contracts;
using System.Drawing.Drawing2D;

namespace Pririra.Calculation.ETA
{
    internal class LatticeGirderArrangementStrategyCase8 : LatticeGirderArrangementStrategyCase4
    {
        public LatticeGirderArrangementStrategyCase8()
        {
        }

        /// <summary>
        /// Being static, this one value is shared by every instance and read at each
        /// InitializeCase; it is 0 until something assigns it.
        /// </summary>
        public static double default_nom_cr;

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
            // A value assigned to default_nom_cr after InitializeCase has run does not reach this
            // instance until InitializeCase runs again.
            nom_cr = default_nom_cr;

            // The alignment checked matches the girder direction: the horizontal alignment for
            // horizontal girders, the vertical alignment for vertical ones.
            if ((model.LatticeGirder.Direction == ELatticeGirderDirection.Horizontal && model.LatticeGirder.JointPerpendicularToFDB && model.LatticeGirder.JointHorizontalAlignment != EJointHorizontalAlignment.Center) || (model.LatticeGirder.Direction == ELatticeGirderDirection.Vertical && model.LatticeGirder.JointPerpendicularToFDB && model.LatticeGirder.JointVerticalAlignment != EJointVerticalAlignment.Center))
            {
                // Example: a 300 gives 190; any a above 490 makes it negative.
                edgeDistanceE = 450 - model.Column.a + 40;
            }

            columnDimensionY = model.Column.a;
            // Both the Y and X fields take a and a1, so the two directions get the same
            // dimensions.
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

            // This rotates the offsets for the pass; (100, 50) becomes (50, −100), and the swap at
            // the end restores it.
            offsetX0 = offsetY0;
            offsetY0 = -tmp;

            BuildArrangementsParallelB(model, h);

            // With the default prepend order this maps (x, y) to (−y, −x) for every girder in
            // Arrangements.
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
                // Because of the exact comparison, only the two diagonal combinations flip both
                // axes; other edge values keep a scale of 1.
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
