/*
 * Abstract crosswise layer over the generic case base; adds no members of its own.
 */
using Pririra.Calculation.Contracts;

namespace Pririra.Calculation.ETA
{
	abstract class LatticeGirderArrangementCrosswiseStrategyCaseBase : LatticeGirderArrangementStrategyCaseBase
	{
		public LatticeGirderArrangementCrosswiseStrategyCaseBase() : base()
		{ }
	}
}
