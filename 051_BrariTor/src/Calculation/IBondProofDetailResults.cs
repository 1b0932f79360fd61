/*
 * Read-only set of detailed bond-proof values: Linear, Lineload and Distributedload quantities,
 * plain factors, the surface roughness, two lattice girder result sets and a flag for whether bond
 * reinforcement is necessary. The ExpandableObjectConverter attribute lets a property grid expand
 * an instance to show each member.
 */
namespace BrariTor.Calculation
{
    using System.ComponentModel;
    using SellaVia.Measurement;

    [TypeConverter(typeof(ExpandableObjectConverter))]
    public interface IBondProofDetailResults
    {
        #region Properties (public)

        // Public Properties (21) 
        Linear d { get; }

        Linear z { get; }

        Linear nom_c { get; }

        Lineload VEd { get; }

        Distributedload VEdi { get; }

        Distributedload VRdi { get; }

        Distributedload VRdiMax { get; }

        Distributedload VRdiMax_Concrete { get; }        

        Distributedload VRdiMax_LatticeGirder { get; }

        Linear bw { get; }

        double c { get; }

        double AlphaCC { get; }

        double GammaC { get; }

        Distributedload fck { get; }

        Distributedload fcd { get; }

        Distributedload fctd { get; }

        double nue { get; }

        ILatticeGirderResults LatticeGriderServiceability { get; }

        ILatticeGirderResults LatticeGriderAgainstShear { get; }

        bool IsBoundReinforcement_necessary { get; }

        ESurfaceRoughness SurfaceRoughness { get; }

        #endregion Properties
    }
}
