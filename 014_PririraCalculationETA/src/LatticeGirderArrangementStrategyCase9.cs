/*
 * A Case2 variant with zero top and bottom concrete cover, nom_cr taken from a shared static
 * default, and column dimensions read from Column.a, a1, b and b1.
 */
using Pririra.Calculation.Contracts;
using ProFi.Contracts;

namespace Pririra.Calculation.ETA
{
    internal class LatticeGirderArrangementStrategyCase9 : LatticeGirderArrangementStrategyCase2
    {
        /// <summary>
        /// Because it is static, all instances share one value; InitializeCase copies it each time,
        /// and it reads 0 until something sets it.
        /// </summary>
        public static double default_nom_cr;

        public LatticeGirderArrangementStrategyCase9() : base()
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

            this.edgeDistance = 0;
            this.nom_cr = default_nom_cr;
            // Only vertical girders with a perpendicular joint that isn't centred get an edge
            // distance; all others keep 0.
            if (model.LatticeGirder.Direction == ELatticeGirderDirection.Vertical && model.LatticeGirder.JointPerpendicularToFDB && model.LatticeGirder.JointVerticalAlignment != EJointVerticalAlignment.Center)
            {                
                // Example: Column.b 300 gives 450 − 300 + 40 = 190.
                this.edgeDistance = 450-model.Column.b+40;                
            }
            this.columnDimensionY = model.Column.b;
            this.columnDimensionY1 = model.Column.b1;
            this.columnDimensionX = model.Column.a;
            this.columnDimensionX1 = model.Column.a1;
            this.columnFrontWidth = this.columnDimensionY;
            if (model.LatticeGirder.Direction == ELatticeGirderDirection.Vertical)
                this.columnFrontWidth = this.columnDimensionX;
        }
    }
}
