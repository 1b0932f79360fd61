using Pririra.Calculation.Contracts;
using Pririra.Calculation.ETA;
using ProFi.Project;

namespace Pririra.Calculation.InputAssignment
{
    internal partial class InputAssignment
    {
        /// <summary>
        /// Weist die Inputparameter des aktuellen Models der Berechnung zu.
        /// </summary>
        /// <remarks>
        /// A multiple calculation gets its input on its static calculation; the seismic and
        /// dynamic cases are cloned from that one when it starts.
        /// </remarks>
        public void Assignment()
        {
            position = viewController.Model as HDBPosition;
            IDesignCodeCalculation calculation = DesignCodeCalculation is IDesignCodeMultipleCalculation multiple ? multiple.StaticCalculation : DesignCodeCalculation;
            if (position == null)
                return;
            if (calculation is CalculationNOR nor)
                AssignmentETANOR(nor);
            else if (calculation is CalculationEU eta)
                AssignmentETA(eta);
        }
    }
}
