using Pririra.Calculation.Contracts;
using ProFi.Contracts;
using SellaVia.Math;
using System;
using System.Linq;

namespace Pririra.Calculation.ETA
{
	/// <summary>
	/// Case4 layout with every column dimension set to a, and the circle-based besides-girder
	/// length shared with Case5 and Case6.
	/// </summary>
	class LatticeGirderArrangementCrosswiseStrategyCase7 : LatticeGirderArrangementCrosswiseStrategyCase4
	{
		#region "Constructors"
		public LatticeGirderArrangementCrosswiseStrategyCase7() : base()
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
		/// When y0 plus a quarter girder width exceeds ls plus X/2, the square root would be
		/// undefined, so minGirderLength is returned instead.
		/// </summary>
		protected override double BesidesGirderLength(double x0, double y0, double ls)
		{
			if (Math.Pow(ls + columnDimensionX / 2.0, 2.0) - Math.Pow(y0 + girderWidth / 4.0, 2.0) < 0.0)
				return minGirderLength;
			return Math.Max(minGirderLength, (MathPlus.RoundUp<int>((Math.Sqrt(Math.Pow(ls + columnDimensionX / 2.0, 2.0) - Math.Pow(y0 + girderWidth / 4.0, 2.0)) - x0) / 200.0) + 1) * 200.0);
		}
		#endregion
	}
}
