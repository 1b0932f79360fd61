/*
 * Uses CalculationA as the static calculation. When fatigue design is requested, CalculationInit
 * clones it into a dynamic calculation and adds that to SetOfCalculations. The static calculation
 * is then switched to non-fatigue and marked as loaded statically and by fatigue at the same time.
 * Init must have created the static calculation before CalculationInit runs.
 */
using ProFi.Contracts;
using ProFi.Project;
using Pririra.Calculation.Contracts;
using SellaVia.Common;
using Pririra.Contracts;
using SellaVia.Measurement;

namespace Pririra.Calculation.ETA
{
    using System;

    [Serializable()]
    public class MultipleCalculationA : MultipleCalculationEU
    {
        public MultipleCalculationA(IApplicationService serviceContainer)
            :
            base(serviceContainer)
        {
        }

        protected override void Init()
        {
            this.staticCalculation = new CalculationA(this.serviceContainer);
        }

        protected override void CalculationInit()
        {
            if (this.staticCalculation.IsFatigueDesign)
            {
                // The clone is taken while IsFatigueDesign is still true. Only afterwards is the
                // static calculation switched off fatigue.
                this.dynamicCalculation = this.CloneData(this.staticCalculation);
                this.SetOfCalculations.Add(this.dynamicCalculation);
                this.staticCalculation.IsFatigueDesign = false;
                this.staticCalculation.IsSimultaneouslyStaticAndFatigueLoading = true;
            }
        }
    }
}
