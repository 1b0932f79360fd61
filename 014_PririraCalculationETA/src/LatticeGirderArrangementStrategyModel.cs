/*
 * Mutable input that an ILatticeGirderArrangementStrategy receives in GetArrangement, grouping the
 * column, slab and lattice-girder models with reinforcement lists and option flags. The
 * constructor assigns nothing, so every reference property, the lists included, starts null and
 * every double at 0.0 until the caller fills it. The Simple075d strategy reads Column.GeoCase
 * first, so Column must be set before the call.
 */
using System.Collections.Generic;
using Pririra.Contracts;
using Pririra.Calculation.Contracts;
using Pririra.Calculation;
using ProFi.Contracts;

namespace Pririra.Calculation.ETA
{
    /// <summary>
    /// Model mit den Eingangsdaten für die Strategie der Gitterträgeranordnung.
    /// </summary>
    internal class LatticeGirderArrangementStrategyModel : ILatticeGirderArrangementStrategyModel
    {
        #region Constructor

        #region LatticeGirderArrangementStrategyModel()
        /// <summary>
        /// Konstruktor.
        /// </summary>
        public LatticeGirderArrangementStrategyModel()
        {
        }
        #endregion

        #endregion

        #region Interface ILatticeGirderArrangementStrategyModel

        #region Properties

        /// <summary>
        /// Stützenmodell.
        /// </summary>
        public IColumnGeometryModel Column { get; set; }

        /// <summary>
        /// Deckenmodell.
        /// </summary>
        public ISlabGeometryModel Slab { get; set; }

        /// <summary>
        /// Gitterträgermodell.
        /// </summary>
        public ILatticeGirderModel LatticeGirder { get; set; }

        /// <summary>
        /// Declared as IList rather than List, so a caller may assign any IList implementation
        /// here, a fixed-size array included.
        /// </summary>
        public IList<double> CircularRingWidths { get; set; }

        public IList<double> BondProofCircularRingWidths { get; set; }

        /// <summary>
        /// Concrete List with no default instance, so code that reads it has to allow for null when
        /// it was never assigned.
        /// </summary>
        public List<double> AsReq { get; set; }

        public List<double> AsReqUaDelta1cm { get; set; }

        public double ls_req { get; set; }

        /// <summary>
        /// Aussparungen in diesem Bereich.
        /// </summary>
        public List<IOpeningModel> Openings { get; set; }
        public double reqRohBondProof15d { get; set; }
        public double sc { get; set; }

        /// <summary>
        /// Both flags are false unless the caller sets them.
        /// </summary>
        public bool ElementStaggering { get; set; }
        public bool ParallelAligned { get; set; }
        public double DiameterTransverseReinforcement { get; set; }
        public double DiameterLongitudinalReinforcement { get; set; }
        /// <summary>
        /// The Simple075d strategy does not read this value; it stamps its own EArrangementStrategy
        /// onto each arrangement it returns.
        /// </summary>
        public EArrangementStrategy ArrangementStrategy { get; set; }

        #endregion

        #endregion
    }
}
