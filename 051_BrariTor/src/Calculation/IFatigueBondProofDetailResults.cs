/*
 * Read-only set of bond-proof values for the fatigue check. It repeats every member of
 * IBondProofDetailResults and adds DeltaVEd, VEd_max, VEd_min, the number of load cycles and the
 * factors GammaS_fat and Gamma_fat. It does not inherit IBondProofDetailResults, so code handling
 * both reads them through separate types.
 */
namespace BrariTor.Calculation
{
    using System.ComponentModel;
    using SellaVia.Measurement;

    /// <summary>
    /// Summary description for IFatigueBondProofDetailResults.
    /// </summary>
    [TypeConverter(typeof(ExpandableObjectConverter))]
    public interface IFatigueBondProofDetailResults
    {
        #region Properties (public)

        // Public Properties (27) 
        bool IsBoundReinforcement_necessary { get; }

        Linear z { get; }

        Lineload VEd { get; }

        Lineload DeltaVEd { get; }

        Lineload VEd_max { get; }

        Lineload VEd_min { get; }

        Distributedload VEdi { get; }

        Distributedload VRdi { get; }

        Distributedload VRdiMax { get; }

        Distributedload VRdiMax_Concrete { get; }

        Distributedload VRdiMax_LatticeGirder { get; }

        double AlphaCC { get; }

        Linear bw { get; }

        double c { get; }

        Linear d { get; }

        Distributedload fck { get; }

        Distributedload fcd { get; }

        Distributedload fctd { get; }

        double nue { get; }

        double GammaC { get; }

        Linear nom_c { get; }

        ILatticeGirderResults LatticeGriderServiceability { get; }

        ILatticeGirderResults LatticeGriderAgainstShear { get; }

        ESurfaceRoughness SurfaceRoughness { get; }

        /// <summary>
        /// A whole-number count held as int, so it cannot exceed about 2.1 billion cycles.
        /// </summary>
        int NumberOfLoadCycles { get; }

        double GammaS_fat { get; }

        double Gamma_fat { get; }

        #endregion Properties
    }
}
