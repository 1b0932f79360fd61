/*
 * Reports the outcome of placing lattice girders: whether placement succeeded, which girders were
 * placed, the provided areas and ls length, and whether the spacing and reinforcement checks held.
 */
using ProFi.Contracts;
using SellaVia.Measurement;
using System.Collections.Generic;
using System.ComponentModel;

namespace Pririra.Contracts
{
    [TypeConverter(typeof(ExpandableObjectConverter))]
    public interface ILatticeGirderArrangement
    {   
        bool IsSuccess { get; }

        List<ILatticeGirder> LatticeGirders { get; }
        
        Linear MaxDistanceZoneC { get; }
        
        Linear MaxDistanceZoneD { get; }
        
        Linear ls_prov { get; }
        
        List<double> AsProv { get; }
        
        bool IsAllowableDistanceMaintained { get; }
        
        /// <summary>
        /// This is the only settable check here, so a caller can overwrite it.
        /// </summary>
        bool IsSufficientReinforcement { get; set; }

        EArrangementStrategy ArrangementStrategy { get; }
    }
}
