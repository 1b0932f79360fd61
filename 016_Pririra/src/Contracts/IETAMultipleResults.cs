/*
 * Groups three result sets (seismic, static and dynamic) under one calculation result that also
 * carries error and bond-proof data.
 */
using ProFi.Contracts;
using ProFi.Contracts.Calculation;
using ProFi.Contracts.EnumDictionary;
using SellaVia.Measurement;

namespace Pririra.Contracts
{
    public interface IETAMultipleResults : ICalculationResult, ICalculationErrorResult, IBondProofResults
    {
        IETAResults SeismicResults { get; }
        IETAResults StaticResults { get; }
        IETAResults DynamicResults { get; }
    }
}
