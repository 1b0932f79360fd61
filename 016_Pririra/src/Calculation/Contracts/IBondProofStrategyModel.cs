using Pririra.Contracts;
using ProFi.Contracts;
using System.Collections.Generic;

namespace Pririra.Calculation.Contracts
{
    /// <summary>
    /// Collects every input of one bond proof, from geometry, load and material to the arrangement
    /// and the girder settings.
    /// </summary>
    public interface IBondProofStrategyModel
    {
        /// <summary>
        /// Designcode
        /// </summary>
        string DesignCode { get; set; }
        bool IsPunchingShearReinforcementNecessary { get; set; }
        /// <summary>
        /// Gets or sets the ls_req.
        /// </summary>
        /// <value>The maximum ls_req.</value>
        double ls_req { get; set; }
        /// <summary>
        /// Gets or sets the strategy for paralleling and alignment.
        /// </summary>
        /// <value>The strategy for paralleling and alignment.</value>
        ILatticeGirderArrangement Arrangement { get; set; }
        /// <summary>
        /// Gets or sets the surface roughness.
        /// </summary>
        /// <value>The surface roughness.</value>
        ESurfaceRoughness SurfaceRoughness { get; set; }
        /// <summary>
        /// Gets or sets the data for the slab-geometry.
        /// </summary>
        /// <value>The slab.</value>
        ISlabGeometryModel Slab { get; set; }
        /// <summary>
        /// Gets or sets the data for the column-geometry.
        /// </summary>
        /// <value>The column.</value>
        IColumnGeometryModel Column { get; set; }
        /// <summary>
        /// Gets or sets the data for the openings.
        /// </summary>
        /// <value>The openings.</value>
        List<IOpeningModel> Openings { get; set; }
        /// <summary>
        /// Gets or sets the data for the load.
        /// </summary>
        /// <value>The load.</value>
        ILoadModel Load { get; set; }
        /// <summary>
        /// Gets or sets the data for the material.
        /// </summary>
        /// <value>The material.</value>
        IMaterialModel Material { get; set; }
        /// <summary>
        /// Gets or sets the bond proof.
        /// </summary>
        /// <value>The bond proof.</value>
        IBondProof BondProof { get; set; }
        /// <summary>
        /// Gets or sets the pririra bond proof.
        /// </summary>
        /// <value>The pririra bond proof.</value>
        IBondProofPririra BondProofPririra { get; set; }
        /// <summary>
        /// Gets or sets the lattice girder.
        /// </summary>
        /// <value>The lattice girder.</value>
        ILatticeGirderModel LatticeGirder { get; set; }

        /// <summary>
        /// Marks that static and fatigue loading are checked together, using the fatigue shear
        /// range of the load model.
        /// </summary>
        bool IsSimultaneouslyStaticAndFatigueLoading { get; set; }
    }
}
