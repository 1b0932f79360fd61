/*
 * A refreshable view that is tied to a settable calculation and offers an Assignment operation.
 */
using SellaVia.Common;
using ProFi.Contracts;

namespace Pririra.Calculation.Contracts
{
    public interface IInputAssignment : IRefresh, IView
    {
        IDesignCodeCalculation DesignCodeCalculation { get; set; }

        void Assignment();
    }
}
