/*
 * A calculation that holds one static calculation and a list of further calculations, and can be
 * run like each of them.
 */
using ProFi.Contracts;
using System.Collections.Generic;

namespace Pririra.Calculation.Contracts
{
    public interface IDesignCodeMultipleCalculation : IDesignCodeCalculation
    {
        IDesignCodeCalculation StaticCalculation { get; }
        IList<IDesignCodeCalculation> SetOfCalculations { get; }
    }
}
