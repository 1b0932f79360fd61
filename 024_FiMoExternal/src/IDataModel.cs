/*
 * Contract for the values that the exchange classes read and write.
 */
using Pririra;

namespace FiMo.External
{
	public interface IDataModel
	{
		double AssemblingGirderDistance { get; set; }

		LatticeGirder AssemblingLatticeGirder { get; set; }

		Project Project { get; set; }

		double SlabThickness { get; set; }
	}
}
