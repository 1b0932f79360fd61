/*
 * Read-only VRdiStar values as Distributedload quantities, in three groups set apart by blank
 * lines: three for concrete, five for the lattice girder and one for the designed rebar. The
 * concrete and lattice girder groups each end with a member named Calculated.
 */
using System.ComponentModel;
using SellaVia.Measurement;

namespace BrariTor.Calculation
{
    [TypeConverter(typeof(ExpandableObjectConverter))]
    public interface IVRdiStarValuesResults
    {
        #region Properties (public)

        // Public Properties (9) 
        Distributedload VRdiStar_Conc_z_nue { get; }

        Distributedload VRdiStar_Conc_Max1 { get; }

        Distributedload VRdiStar_Conc_Calculated { get; }



        Distributedload VRdiStar_LatGirder_Shear { get; }

        Distributedload VRdiStar_LatGirder_Fctd { get; }

        Distributedload VRdiStar_LatGirder_Concrete { get; }

        Distributedload VRdiStar_LatGirder_Max1 { get; }

        Distributedload VRdiStar_LatGirder_Calculated { get; }



        Distributedload VRdiStar_RebarDesigned { get; }

        #endregion Properties
    }
}
