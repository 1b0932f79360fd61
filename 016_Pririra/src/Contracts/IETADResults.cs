/*
 * Combines calculation, error and bond-proof results with separate seismic and static IETAResults
 * sets.
 */
using ProFi.Contracts;

namespace Pririra.Contracts
{
	public interface IETADResults : ICalculationResult, ICalculationErrorResult, IBondProofResults
	{
		IETAResults SeismicResults { get; }
		IETAResults StaticResults { get; }
	}
}
