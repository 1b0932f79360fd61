/*
 * Uses CalculationEU as the static calculation and can split it into up to three calculations.
 * With DIN4149 set, a seismic clone is added. That clone has fatigue design turned off and takes
 * VEd from the position's earthquake punching force, and DIN4149 is then cleared on the static
 * calculation. With fatigue design set, a dynamic clone is added the same way as in the other
 * variants.
 */
using ProFi.Contracts;
using ProFi.Project;
using SellaVia.Common;
using SellaVia.Measurement;
using Pririra.Calculation.Contracts;

namespace Pririra.Calculation.ETA
{
    using System;

    [Serializable()]
    public class MultipleCalculationDE : MultipleCalculation
    {
        public MultipleCalculationDE(IApplicationService serviceContainer)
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
            if (this.staticCalculation.DIN4149)
            {
                // The seismic clone is taken first, while the static calculation still has DIN4149
                // and its fatigue flag. Fatigue is therefore switched off on the clone itself.
                this.seismicCalculation = this.CloneData(this.staticCalculation);
                this.SetOfCalculations.Add(this.seismicCalculation);
                this.staticCalculation.DIN4149 = false;
                this.seismicCalculation.IsFatigueDesign = false;
                // The earthquake punching force comes from the position model held by the view
                // controller and is read in the Pointload.N unit.
                var position = (viewController as IController).Model as HDBPosition;
                this.seismicCalculation.VEd = position.Loads.StaticLoad.PunchingShearforceEarthquake.get_Value(Pointload.N);
            }

            // This runs after the seismic branch, so a dynamic clone made here already has DIN4149
            // cleared.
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
