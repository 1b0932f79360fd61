/*
 * Same fatigue split as MultipleCalculationEU, but Init creates CalculationSWE, so concrete is
 * read from "C xx/yy" class strings. CalculationInit clones the static calculation into a dynamic
 * one while fatigue design is still set. It then clears fatigue and marks the static calculation
 * as loaded simultaneously.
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
    public class MultipleCalculationSWE : MultipleCalculationEU
    {
        public MultipleCalculationSWE(IApplicationService serviceContainer)
            :
            base(serviceContainer)
        {
        }

        protected override void Init()
        {
            this.staticCalculation = new CalculationSWE(this.serviceContainer);
        }

        protected override void CalculationInit()
        {
            if (this.staticCalculation.IsFatigueDesign)
            {
                this.dynamicCalculation = this.CloneData(this.staticCalculation);
                this.SetOfCalculations.Add(this.dynamicCalculation);
                this.staticCalculation.IsFatigueDesign = false;
                this.staticCalculation.IsSimultaneouslyStaticAndFatigueLoading = true;
            }
        }
    }
}
