/*
 * Keeps the LatticeGirderArrangementCrosswiseStrategyCase2 layout but uses a for both axes, and
 * replaces the besides-girder length with the circle-based form also used in Case5.
 */
using Pririra.Calculation.Contracts;
using ProFi.Contracts;
using SellaVia.Math;

namespace Pririra.Calculation.ETA
{
	class LatticeGirderArrangementCrosswiseStrategyCase6 : LatticeGirderArrangementCrosswiseStrategyCase2
	{
		#region "Constructors"
		public LatticeGirderArrangementCrosswiseStrategyCase6() : base()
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
		/// E.g. ls 1000, X 400, y0 300, girderWidth 100: sqrt(1200² − 325²) ≈ 1155.2, minus x0 200
		/// gives 955.2, rounded up to 5 steps plus one, 1200 unless minGirderLength is larger.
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
