/*
 * Holds all the inputs one bond-proof strategy needs in a single settable object. These are the
 * design code, the punching-shear flag, ls_req, the girder arrangement, the surface roughness, and
 * the slab, load, material, column, lattice girder, opening and bond-proof models. Every member is
 * an auto-property with no logic. Openings therefore stays null until a list is assigned.
 */
using Pririra.Calculation.Contracts;
using ProFi.Contracts;
using Pririra.Contracts;
using System.Collections.Generic;

namespace Pririra.Calculation.ETA
{
    internal class BondProofStrategyModel : IBondProofStrategyModel
    {
        public string DesignCode { get; set; }
        public bool IsPunchingShearReinforcementNecessary { get; set; }
        public double ls_req { get; set; }
        public ILatticeGirderArrangement Arrangement { get; set; }
        public ESurfaceRoughness SurfaceRoughness { get; set; }
        public ISlabGeometryModel Slab { get; set; }
        public ILoadModel Load { get; set; }
        public IMaterialModel Material { get; set; }
        public IColumnGeometryModel Column { get; set; }
        public IBondProof BondProof { get; set; }
        public ILatticeGirderModel LatticeGirder { get; set; }
        public IBondProofPririra BondProofPririra { get; set; }
        public List<IOpeningModel> Openings { get; set; }
        public bool IsSimultaneouslyStaticAndFatigueLoading { get; set; }
    }
}
