/*
 * Case1 layout whose besides-girder length comes from a circle of radius ls plus half of Y,
 * measured at y0 plus a quarter girder width.
 */
using Pririra.Calculation.Contracts;
using SellaVia.Math;
using System;
using System.Linq;

namespace Pririra.Calculation.ETA
{
	class LatticeGirderArrangementCrosswiseStrategyCase10 : LatticeGirderArrangementCrosswiseStrategyCase1
	{
		#region <<Constructors>>
		public LatticeGirderArrangementCrosswiseStrategyCase10()
			: base()
		{ }

		#endregion
		#region "ProtectedMethodes"
		protected override double BesidesGirderLength(double x0, double y0, double ls)
		{
			// Outside that circle the minimum is used; inside, the horizontal reach minus x0 is
			// shifted by (X−Y)/2 before rounding.
			if (Math.Pow((ls + columnDimensionY / 2.0), 2.0) - Math.Pow((y0 + girderWidth / 4.0), 2.0) < 0.0)
				return minGirderLength;
			return Math.Max(minGirderLength, (MathPlus.RoundUp<int>((Math.Sqrt(Math.Pow((ls + columnDimensionY / 2.0), 2.0) - Math.Pow((y0 + girderWidth / 4.0), 2.0)) - x0 + ((columnDimensionX - columnDimensionY) / 2.0)) / 200.0) + 1) * 200.0);
		}

		#endregion
	}
}
