/*
 * Case4 layout with a on both axes and a1 as the secondary dimension for both; the besides-girder
 * length is inherited unchanged.
 */
using Pririra.Calculation.Contracts;
using ProFi.Contracts;
using SellaVia.Math;

namespace Pririra.Calculation.ETA
{
	class LatticeGirderArrangementCrosswiseStrategyCase8 : LatticeGirderArrangementCrosswiseStrategyCase4
	{
		#region "Constructors"
		public LatticeGirderArrangementCrosswiseStrategyCase8() : base()
		{ }
		#endregion

		#region "ProtectedMethods"
		/// <summary>
		/// Unlike cases 5 to 7, the secondary dimensions come from a1, not a.
		/// </summary>
		protected override void InitializeCase(ILatticeGirderArrangementStrategyModel model)
		{
			columnDimensionY = model.Column.a;
			columnDimensionY1 = model.Column.a1;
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
