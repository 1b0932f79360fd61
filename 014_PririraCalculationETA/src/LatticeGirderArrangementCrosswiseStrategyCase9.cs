/*
 * Case2 layout that sets the edge limit to zero. In InitializeCase it may switch off the
 * perpendicular joint on the caller's model, then takes Y from b and X from a without any swap for
 * the vertical direction.
 */
using Pririra.Calculation.Contracts;
using Pririra.Contracts;
using ProFi.Contracts;
using SellaVia.Math;

namespace Pririra.Calculation.ETA
{
	class LatticeGirderArrangementCrosswiseStrategyCase9 : LatticeGirderArrangementCrosswiseStrategyCase2
	{
		#region "Constructors"
		public LatticeGirderArrangementCrosswiseStrategyCase9() : base()
		{ }
		#endregion

		#region "ProtectedMethods"
		protected override double LimitDeltaOnEdge()
		{
			return 0.0;
		}

		protected override void InitializeCase(ILatticeGirderArrangementStrategyModel model)
		{
			// Changes the model itself, so the switched-off flag persists after this call. It
			// applies when the column edge is at the top and the joint aligned to the bottom, or
			// the reverse.
			if (model.LatticeGirder.Direction == ELatticeGirderDirection.Vertical && model.LatticeGirder.JointPerpendicularToFDB)
			{
				if ((model.Column.PositionOfEdge == EPositionOfEdge.Top && model.LatticeGirder.JointVerticalAlignment == EJointVerticalAlignment.Bottom) ||
						(model.Column.PositionOfEdge == EPositionOfEdge.Bottom && model.LatticeGirder.JointVerticalAlignment == EJointVerticalAlignment.Top))
				{
					model.LatticeGirder.JointPerpendicularToFDB = false;
				}
			}

			columnDimensionY = model.Column.b;
			columnDimensionY1 = model.Column.b1;
			columnDimensionX = model.Column.a;
			columnDimensionX1 = model.Column.a1;


			direktion = new Vector2D(1.0, 0.0);

			columnFrontWidth = columnDimensionY;
			if (model.LatticeGirder.Direction == ELatticeGirderDirection.Vertical)
			{
				columnFrontWidth = columnDimensionX;
			}
		}
		#endregion
	}
}
