/*
 * Input bundle for an arrangement strategy: column, slab and girder settings, several lists of
 * ring widths and required values, the openings, and scalar options such as bar diameters,
 * staggering, alignment and the strategy kind. ILatticeGirderArrangementStrategy.GetArrangement
 * receives it. Every member is read-write, so one object can be filled before the call.
 */
using ProFi.Contracts;
using System.Collections.Generic;

namespace Pririra.Calculation.Contracts
{
    public interface ILatticeGirderArrangementStrategyModel
    {
        IColumnGeometryModel Column { get; set; }
        ISlabGeometryModel Slab { get; set; }
        ILatticeGirderModel LatticeGirder { get; set; }
        IList<double> CircularRingWidths { get; set; }
        List<double> AsReq { get; set; }
        List<double> AsReqUaDelta1cm { get; set; }
        double ls_req { get; set; }
        List<IOpeningModel> Openings { get; set; }
        double reqRohBondProof15d { get; set; }
        IList<double> BondProofCircularRingWidths { get; set; }
        double sc { get; set; }
        bool ElementStaggering { get; set; }
        bool ParallelAligned { get; set; }
        double DiameterTransverseReinforcement { get;set; }
        double DiameterLongitudinalReinforcement { get; set; }
        EArrangementStrategy ArrangementStrategy { get; set; }
    }
}
