/*
 * A runnable calculation: Start runs it, Status gives the outcome, and two flags cover repetition
 * and writing data back.
 */
using ProFi.Contracts;

namespace Pririra.Calculation.Contracts
{
    public interface IDesignCodeCalculation : ICalculationStrategy
    {
        void Start();
        IStatus Status { get;}
        bool IsRepeated { get; }
        bool IsDataWritingBack { get; set; }
    }
}
