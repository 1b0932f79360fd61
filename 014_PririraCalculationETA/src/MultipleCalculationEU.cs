/*
 * Uses CalculationEU as the static calculation. When fatigue design is requested, it adds a cloned
 * dynamic calculation to SetOfCalculations and switches the static one to combined
 * static-and-fatigue loading. Subclasses such as A, NOR and SWE replace Init to use another
 * calculation type.
 */
using ProFi.Contracts;
using ProFi.Project;
using SellaVia.Common;
using SellaVia.Measurement;

namespace Pririra.Calculation.ETA
{
	using System;

	[Serializable()]
    public class MultipleCalculationEU : MultipleCalculation
    {
		public MultipleCalculationEU(IApplicationService serviceContainer)
			:
			base(serviceContainer)
		{
		}

		protected override void Init()
		{
			this.staticCalculation = new CalculationEU(this.serviceContainer);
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
