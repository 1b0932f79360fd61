/*
 * Read-only set of values from the fatigue shear design: VEd with DeltaVEd, VEd_max and VEd_min,
 * the Lineload values VRdc, VRdcc and VRds, cotTheta and cotTheta_cal with the IsCotThetaIterative
 * flag, both lattice girder result sets, the number of load cycles and three factors. Unlike the
 * bond interfaces it has no surface roughness.
 */
namespace BrariTor.Calculation
{
    using System.ComponentModel;
    using SellaVia.Measurement;

    [TypeConverter(typeof(ExpandableObjectConverter))]
    public interface IFatigueShearDesignDetailResults
    {
        #region Properties (public)

        // Public Properties (23) 


        bool IsShearReinforcement_necessary { get; }

        Distributedload fck { get; }

        Distributedload fcd { get; }

        Linear bw { get; }

        Linear z { get; }

        Lineload VRdc { get; }

        Lineload VRdcc { get; }

        Lineload VEd { get; }

        Lineload DeltaVEd { get; }

        Lineload VEd_max { get; }

        Lineload VEd_min { get; }

        Lineload VRds { get; }

        double cotTheta { get; }

        double cotTheta_cal { get; }

        bool IsCotThetaIterative { get; }

        ILatticeGirderResults LatticeGriderServiceability { get; }

        ILatticeGirderResults LatticeGriderAgainstShear { get; }

        int NumberOfLoadCycles { get; }

        Distributedload VRdiMax { get; }

        Distributedload VEdi { get; }

        double GammaC { get; }

        double GammaS_fat { get; }

        double Gamma_fat { get; }

        #endregion Properties
    }
}
