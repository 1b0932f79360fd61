/*
 * Case1 layout for a column whose side a sets every dimension, so InitializeCase needs no axis
 * swap; vertical layouts are still rotated by -90 degrees in BuildArrangements.
 */
using Pririra.Calculation.Contracts;
using ProFi.Contracts;
using SellaVia.Math;

namespace Pririra.Calculation.ETA
{
	class LatticeGirderArrangementCrosswiseStrategyCase5 : LatticeGirderArrangementCrosswiseStrategyCase1
	{
		#region "Constructors"
		public LatticeGirderArrangementCrosswiseStrategyCase5() : base()
		{ }
		#endregion

		#region "Protected methods"

		protected override void InitializeCase(ILatticeGirderArrangementStrategyModel model)
		{
			columnDimensionY = model.Column.a;
			columnDimensionY1 = model.Column.a;
			columnDimensionX = model.Column.a;
			columnDimensionX1 = model.Column.a;

			direktion = new Vector2D(1.0, 0.0);

			columnFrontWidth = columnDimensionY;
			if (model.LatticeGirder.Direction == ELatticeGirderDirection.Vertical)
			{
				columnFrontWidth = columnDimensionX;
			}
		}

		/// <summary>
		/// Takes the horizontal reach of a circle of radius ls plus X/2 at y0 plus a quarter girder
		/// width, minus x0. It rounds that up to 200, adds 200 and stays at least minGirderLength;
		/// the minimum also applies when y0 lies outside the circle.
		/// </summary>
		protected override double BesidesGirderLength(double x0, double y0, double ls)
		{
			if (System.Math.Pow((ls + columnDimensionX / 2.0), 2.0) - System.Math.Pow((y0 + girderWidth / 4.0), 2.0) < 0.0)
				return minGirderLength;
			return System.Math.Max(minGirderLength, (MathPlus.RoundUp<int>((System.Math.Sqrt(System.Math.Pow((ls + columnDimensionX / 2.0), 2.0) - System.Math.Pow((y0 + girderWidth / 4.0), 2.0)) - x0) / 200.0) + 1) * 200.0);
		}
		#endregion
	}
}
