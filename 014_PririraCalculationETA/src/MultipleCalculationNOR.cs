/*
 * Same fatigue split as MultipleCalculationEU, but Init creates CalculationNOR. As a result, the
 * static calculation and any dynamic clone made in CalculationInit both use that class's CRd,c,
 * VRd_max and eta rules. CalculationInit repeats the base logic: clone first, then clear fatigue
 * on the static calculation.
 */
using ProFi.Contracts;
using ProFi.Project;
using SellaVia.Common;
using Pririra.Calculation.Contracts;

namespace Pririra.Calculation.ETA
{
    using System;

    [Serializable()]
    public class MultipleCalculationNOR : MultipleCalculationEU
    {
        public MultipleCalculationNOR(IApplicationService serviceContainer)
            :
            base(serviceContainer)
        {
        }

        protected override void Init()
        {
            this.staticCalculation = new CalculationNOR(this.serviceContainer);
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
