/*
 * Describes one lattice girder in the results: type, name, direction and the VRdiStar results can
 * be set, the rest is read-only. VRdsValues has no setter, yet the returned list can still be
 * changed through Add and Remove.
 */
namespace BrariTor.Calculation
{
    using System.ComponentModel;
    using System.Collections.Generic;
    using SellaVia.Measurement;

    [TypeConverter(typeof(ExpandableObjectConverter))]
    public interface ILatticeGirderResults
    {
        #region Properties (public)

        // Public Properties (11) 
        ELatticeGirderType LatticeGriderType { get; set; }
        string LatticeGriderName { get; set; }
        ELatticeGirderDirection LatticeGirderDirection { get; set; }
        List<IVRdsValuesResults> VRdsValues { get; }
        IVRdiStarValuesResults VRdiStarValuesResults { get; set; }

         Distributedload fyd { get; }

         Linear sG { get; }

         Linear ds_DIA { get; }

         Linear h { get; }

         Degree AlphaGeo1 { get; }

         Degree AlphaGeo2 { get; }

        #endregion Properties
    }
}
