/*
 * Base result contract with an error identifier, whether reinforcement is needed, and the girder
 * arrangement.
 */
using ProFi.Contracts;

namespace Pririra.Contracts
{
    public interface IResults : ICalculationResult, ICalculationErrorResult
    {
        int ErrorID { get; }

        bool IsReinforcementRequired { get; }

        ILatticeGirderArrangement Arrangement { get; }
    }
}
