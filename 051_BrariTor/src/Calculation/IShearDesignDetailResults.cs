/*
 * Exposes the intermediate values of a shear design check: lengths, factors, material strengths, a
 * reinforcement area and ratio, several line-load resistances, a flag for needed shear
 * reinforcement and two nested lattice girder result sets.
 */
using SellaVia.Measurement;
using System.ComponentModel;

namespace BrariTor.Calculation
{
    /// <summary>
    /// ExpandableObjectConverter lets a property grid show these members as an expandable node
    /// instead of one string.
    /// </summary>
    [TypeConverter(typeof(ExpandableObjectConverter))]
    public interface IShearDesignDetailResults
    {
        #region Properties
        Linear d { get; }
        Linear z { get; }
        double k { get; }
        double cotTheta { get; }
        double cotTheta_cal { get; }
        double cotTheta_cal_without_MaxValue { get; }
        bool IsCotThetaIterative { get; }
        double c { get; }
        Distributedload fck { get; }
        Distributedload fcd { get; }
        Linear bw { get; }
        Surface As { get; }
        double Roh { get; }
        Lineload VEd { get; }
        Lineload VRdc { get; }
        Lineload VRdcWithoutVRdc_min { get; }
        Lineload VRds { get; }
        Lineload VRdcc { get; }
        Lineload VRdc_min { get; }
        bool IsShearReinforcement_necessary { get; }
        /// <summary>
        /// Both lattice girder properties share one result type, so the two checks report in the
        /// same shape.
        /// </summary>
        ILatticeGirderResults LatticeGriderServiceability { get; }
        ILatticeGirderResults LatticeGriderAgainstShear { get; }
        double VRds_Div_VRdsMaxDiv3 { get; }
        double psi_VRds_Div_VRdsMaxDiv3 { get; }
        double Psi_x_VRds_Div_VRdsMaxDiv3 { get; }
        double PSI_MT2_L { get; }
        double PSI_ZT2_L { get; }

        #endregion
    }

}
