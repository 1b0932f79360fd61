/*
 * Builds lattice girder arrangements for one column case by reusing the inherited builders in a
 * frame turned a quarter turn. InitializeCase reads the column sizes, SetJointOffset turns the
 * joint alignment into offsets, and the two builders read those fields. Each builder turns the
 * offsets, calls the opposite base builder, rotates the girders 90 degrees about the origin, then
 * puts the offsets back.
 */
using Pririra.Contracts;
using Pririra.Calculation.Contracts;

using SellaVia.Math;

using ProFi.Contracts;
using ProFi.Project;

namespace Pririra.Calculation.ETA
{
	internal class LatticeGirderArrangementSimple075dStrategyCase3 : LatticeGirderArrangementSimple075dStrategyCase2
	{
		public LatticeGirderArrangementSimple075dStrategyCase3()
		{
		}

		protected override void InitializeCase(ILatticeGirderArrangementStrategyModel model)
		{
			this.edgeDistance = model.Column.c;

			this.columnDimensionY = model.Column.a;
			this.columnDimensionY1 = model.Column.a1;
			this.columnDimensionX = model.Column.b;
			this.columnDimensionX1 = model.Column.b1;

			// Vertical girders use the Y dimension as the front width, and every other direction
			// keeps X; with a=40 and b=30, vertical gives 40 and horizontal gives 30.
			this.columnFrontWidth = this.columnDimensionX;
			if (model.LatticeGirder.Direction == ELatticeGirderDirection.Vertical)
				this.columnFrontWidth = this.columnDimensionY;
		}

		protected override void SetJointOffset(ILatticeGirderArrangementStrategyModel model)
		{
			// Both offsets start at zero, so a centred alignment, or neither joint flag, leaves
			// the joint unshifted.
			this.offsetX0 = 0;
			this.offsetY0 = 0;

			if (model.LatticeGirder.JointPerpendicularToFDB)
			{
				if (model.LatticeGirder.Direction == ELatticeGirderDirection.Horizontal)
				{
					switch (model.LatticeGirder.JointHorizontalAlignment)
					{
						case EJointHorizontalAlignment.Left:
							// The shift is half the room left over when the joint sits inside a1;
							// with a1=40 and JointWidth=10 the offset is -15, or +15 for Right.
							this.offsetX0 = -(this.columnDimensionY1 - model.LatticeGirder.JointWidth) / 2;
							break;
						case EJointHorizontalAlignment.Right:
							this.offsetX0 = (this.columnDimensionY1 - model.LatticeGirder.JointWidth) / 2;
							break;
					}
				}

				if (model.LatticeGirder.Direction == ELatticeGirderDirection.Vertical)
				{
					switch (model.LatticeGirder.JointVerticalAlignment)
					{
						case EJointVerticalAlignment.Top:
							// Top shifts by a positive half of what b1 leaves beside the joint,
							// and Bottom by the negative; with b1=30 and JointWidth=10 that is +10
							// or -10.
							this.offsetY0 = (this.columnDimensionX1 - model.LatticeGirder.JointWidth) / 2;
							break;
						case EJointVerticalAlignment.Bottom:
							this.offsetY0 = -(this.columnDimensionX1 - model.LatticeGirder.JointWidth) / 2;
							break;
					}
				}
			}

			// Parallel joints use the same formulas with the directions swapped: vertical girders
			// shift along X and horizontal girders along Y.
			if (model.LatticeGirder.JointParallelToFDB)
			{
				if (model.LatticeGirder.Direction == ELatticeGirderDirection.Vertical)
				{
					switch (model.LatticeGirder.JointHorizontalAlignment)
					{
						case EJointHorizontalAlignment.Left:
							this.offsetX0 = -(this.columnDimensionY1 - model.LatticeGirder.JointWidth) / 2;
							break;
						case EJointHorizontalAlignment.Right:
							this.offsetX0 = (this.columnDimensionY1 - model.LatticeGirder.JointWidth) / 2;
							break;
					}
				}

				if (model.LatticeGirder.Direction == ELatticeGirderDirection.Horizontal)
				{
					switch (model.LatticeGirder.JointVerticalAlignment)
					{
						case EJointVerticalAlignment.Top:
							this.offsetY0 = (this.columnDimensionX1 - model.LatticeGirder.JointWidth) / 2;
							break;
						case EJointVerticalAlignment.Bottom:
							this.offsetY0 = -(this.columnDimensionX1 - model.LatticeGirder.JointWidth) / 2;
							break;
					}
				}
			}
		}

		protected override void BuildArrangementsParallelA(ILatticeGirderArrangementStrategyModel model, double h)
		{
			// Maps the offsets (x, y) to (y, -x), so (-15, 5) becomes (5, 15) for the base
			// builder's frame.
			double offsetX = this.offsetX0;
			this.offsetX0 = this.offsetY0;
			this.offsetY0 = -offsetX;

			base.BuildArrangementsParallelB(model, h);

			Vector2D axisOrigin = new Vector2D();
			// Turns every girder in all arrangements held at this point, not only those the base
			// call added.
			foreach (ILatticeGirderArrangement arrangement in this.Arrangements)
			{
				foreach (ILatticeGirder girder in arrangement.LatticeGirders)
				{
					((LatticeGirderBase)girder).RotateAt(90, axisOrigin);
				}
			}

			// The inverse mapping (x, y) to (-y, x) gives back (-15, 5), so the fields stay
			// unchanged for later calls.
			offsetX = this.offsetX0;
			this.offsetX0 = -this.offsetY0;
			this.offsetY0 = offsetX;
		}

		protected override void BuildArrangementsParallelB(ILatticeGirderArrangementStrategyModel model, double h)
		{
			// Works like BuildArrangementsParallelA, but the base builder for A does the placing.
			double offsetX = this.offsetX0;
			this.offsetX0 = this.offsetY0;
			this.offsetY0 = -offsetX;

			base.BuildArrangementsParallelA(model, h);

			Vector2D axisOrigin = new Vector2D();
			foreach (ILatticeGirderArrangement arrangement in this.Arrangements)
			{
				foreach (ILatticeGirder girder in arrangement.LatticeGirders)
				{
					((LatticeGirderBase)girder).RotateAt(90, axisOrigin);
				}
			}

			offsetX = this.offsetX0;
			this.offsetX0 = -this.offsetY0;
			this.offsetY0 = offsetX;
		}
	}
}
