/*
 * Zero-cover variant of the Simple075d Case2 arrangement for a rectangular column. Column.b sets
 * the y dimensions and the front width of horizontal girders; Column.a sets the x dimensions and
 * the front width of vertical ones.
 */
using Pririra.Calculation.Contracts;
using Pririra.Contracts;
using ProFi.Contracts;
using System.Drawing.Drawing2D;

namespace Pririra.Calculation.ETA
{
    internal class LatticeGirderArrangementSimple075dStrategyCase9 : LatticeGirderArrangementSimple075dStrategyCase2
    {
        public LatticeGirderArrangementSimple075dStrategyCase9()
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

            edgeDistance = 0;

            // Only horizontal girders clear nom_cr; vertical girders keep whatever value it
            // already had.
            if (model.LatticeGirder.Direction == ELatticeGirderDirection.Horizontal)
            { 
                nom_cr = 0;
            }

            // The extra edge distance applies only to vertical girders with a perpendicular,
            // off-centre joint; every other case keeps 0.
            if (model.LatticeGirder.Direction == ELatticeGirderDirection.Vertical && model.LatticeGirder.JointPerpendicularToFDB && model.LatticeGirder.JointVerticalAlignment != EJointVerticalAlignment.Center)
            {
                // Example: b 350 gives 450 − 350 + 40 = 140.
                edgeDistance = 450 - model.Column.b + 40;
            }

            columnDimensionY = model.Column.b;
            columnDimensionY1 = model.Column.b1;
            columnDimensionX = model.Column.a;
            columnDimensionX1 = model.Column.a1;

            columnFrontWidth = columnDimensionY;
            if (model.LatticeGirder.Direction == ELatticeGirderDirection.Vertical)
            {
                columnFrontWidth = columnDimensionX;
            }
        }
    }
}
