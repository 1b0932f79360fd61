/*
 * Copies the current position model into the ETA calculation objects before they run.
 * AssignmentETA maps the common data, column and slab geometry, loads, Pririra settings, bond
 * proof and fatigue data onto a CalculationEU. Lengths are read in mm, forces in N and stresses in
 * N/mm². AssignmentETANOR runs that mapping and then adds the NOR material options.
 * GetPositionOfEdge turns the unit case and the column's edge flags into an edge position.
 * ModelPropertyChanged and Refresh decide when Assignment runs again, and whether
 * DesignCodeCalculation is refreshed afterwards.
 */
using ProFi.Contracts;
using ProFi.Project;
using Pririra.Contracts;
using SellaVia.Measurement;
using Pririra.Calculation.Contracts;
using Pririra.Calculation.Extensions;
using SellaVia.Common;
using System.ComponentModel;
using Pririra.Calculation.ETA;

namespace Pririra.Calculation.InputAssignment
{
    /// <summary>
    /// Die Zuweisung für die Berechnung von Pririra.
    /// </summary>
    /// <remarks>
    /// Die Zuweisung hilft bei Bereitstellung von den zu berechenden Input des Models.
    /// </remarks>
    internal partial class InputAssignment : IInputAssignment, IRefresh, IView
    {
        /// <summary>
        /// Der aktuelle Controller der View
        /// </summary>
        private ProFi.Contracts.IViewController viewController;

        /// <summary>
        /// Der Service für die Option
        /// </summary>
        private IOptionsService optionsService;

        /// <summary>
        /// Das Service für Plus2
        /// </summary>
        private IPlusService plusService;

        /// <summary>
        /// Das aktuelle Model
        /// </summary>
        private HDBPosition position;

        /// <summary>
        /// Der Initialisierer
        /// </summary>
        /// <param name="serviceContainer">Der Service Manager, der diese Zuweisung verwaltet.</param>
        public InputAssignment(IApplicationService serviceContainer)
        {
            // The services are fetched once, here in the constructor. plusService may be null, so
            // the code that reads it checks for null first.
            this.viewController = serviceContainer.GetService<ProFi.Contracts.IViewController>();
            this.optionsService = serviceContainer.GetService<IOptionsService>();
            this.plusService = serviceContainer.GetService<IPlusService>();
        }

        /// <summary>
        /// Der Berechnungslieferant für verschiedene Bemessungsnormen.
        /// </summary>
        public IDesignCodeCalculation DesignCodeCalculation { get; set; }

        #region Allgemein

        /// <summary>
        /// Weist die Inputparameter für die Berechnung von der EU-ETA zu.
        /// </summary>
        /// <param name="eta">Das ETA-Berechnungsverfahren.</param>
        private void AssignmentETA(CalculationEU eta)
        {
            // The position field must be set before this runs, because every line below reads from
            // it without a null check.
            eta.DesignCode = position.Common.DesignCode;
            eta.GeoCase = position.Common.UnitCase;
            eta.Product = position.Common.Product;
            eta.a = position.Geometry.Column.a.get_Value(Linear.mm);
            eta.b = position.Geometry.Column.b.get_Value(Linear.mm);
            // For unit cases 8 and 9, eta.c and eta.e are always 0, and whatever c and e the
            // column holds is ignored. Every other unit case copies both values from the column.
            if (position.Common.UnitCase == 8 || position.Common.UnitCase == 9)
            {
                eta.c = 0d;
                eta.e = 0d;
            }
            else
            {
                eta.c = position.Geometry.Column.c.get_Value(Linear.mm);
                eta.e = position.Geometry.Column.e.get_Value(Linear.mm);
            }
            eta.IsEdgeDown = position.Geometry.Column.IsEdgeDown;
            eta.IsEdgeLeft = position.Geometry.Column.IsEdgeLeft;
            eta.IsEdgeRight = position.Geometry.Column.IsEdgeRight;
            eta.IsEdgeUp = position.Geometry.Column.IsEdgeUp;
            eta.hA_PenetrationDepth = position.Geometry.Column.PenetrationDepth.get_Value(Linear.mm);
            // The edge position is derived from the same position's unit case and column edge
            // flags, so those must be current at this point.
            eta.PositionOfEdge = GetPositionOfEdge();
            eta.h = position.Geometry.Slab.h.get_Value(Linear.mm);
            eta.d = position.Geometry.Slab.dm.get_Value(Linear.mm);
            eta.co = position.Geometry.Slab.Co.get_Value(Linear.mm);
            eta.cu = position.Geometry.Slab.Cu.get_Value(Linear.mm);
            eta.SlabType = position.Geometry.Slab.SlabType;
            // HasOpenings depends only on the list count. An empty list gives false, but the empty
            // list is still handed over on the next line.
            eta.HasOpenings = position.Geometry.OpeningsList.Count > 0;
            eta.Openings = position.Geometry.OpeningsList;
            eta.Beta = position.Loads.StaticLoad.LoadIncreasePercent;
            eta.VEd = position.Loads.StaticLoad.VEd.get_Value(Pointload.N);
            // DIN4149 is true only when the design code is exactly "ETAD" and the load flag is
            // set. For any other design code it is false, whatever the flag says.
            eta.DIN4149 = (position.Common.DesignCode == "ETAD") && position.Loads.StaticLoad.IsLoadDin4149;
            IPerimeterOption probi = position.Loads.StaticLoad.CalcOptions.GetCalcOption<IPerimeterOption>();
            // BetaRedEQBeta is true only when OuterOptions equals 1. Any other value gives false.
            eta.BetaRedEQBeta = probi.OuterOptions == 1;
            eta.Concrete = position.Geometry.Slab.Concrete;
            // The rho value is computed now and stored on its own. The provider itself is also
            // passed on the next line.
            eta.roh = position.Geometry.Slab.RhoProvider.GetRoh();
            eta.RhoProvider = position.Geometry.Slab.RhoProvider;
            eta.fyk = position.Pririra.YieldStrengthFyk.get_Value(Distributedload.N_mm2);
            eta.fyk_FDBII = position.Pririra.YieldStrengthFykFDBII.get_Value(Distributedload.N_mm2);
            eta.ArrangeFdbIIConstructively = position.Pririra.ArrangeFdbIIConstructively;
            eta.LatticeGirderDirection = position.Pririra.DirectionOfFDB;
            // Both joint flags are kept only for composite slabs. For every other slab type they
            // are false, whatever the Pririra settings hold.
            eta.JointParallelToFDB = position.Geometry.Slab.SlabType != ProFi.Contracts.EnumDictionary.SlabTyp.Composite ? false : position.Pririra.JointParallelToFDB;
            eta.JointPerpendicularToFDB = position.Geometry.Slab.SlabType != ProFi.Contracts.EnumDictionary.SlabTyp.Composite ? false : position.Pririra.JointPerpendicularToFDB;
            eta.DistanceBesideColumn = position.Pririra.DistanceBesideColumn.get_Value(Linear.mm);
            eta.DistanceToFaceOfColumn = position.Pririra.DistanceToFaceOfColumn.get_Value(Linear.mm);
            eta.MinLatticeGirderLength = position.Pririra.MinLatticeGirderLength.get_Value(Linear.mm);
            eta.MaxLatticeGirderLength = position.Pririra.MaxLatticeGirderLength.get_Value(Linear.mm);
            eta.JointWidth = position.Pririra.JointWidth.get_Value(Linear.mm);
            eta.DirectionOfLoad = position.Pririra.DirectionOfLoad;
            eta.UpperLoopOfDiagonals = position.Pririra.UpperLoopOfDiagonals.get_Value(Linear.mm);
            eta.JointHorizontalAlignment = position.Pririra.JointHorizontalAlignment;
            eta.JointVerticalAlignment = position.Pririra.JointVerticalAlignment;
            eta.ArrangementStrategy = position.Pririra.ArrangementStrategy;
            // A manual maximum girder count is honoured only when the plus service exists and is
            // enabled. The counts themselves, on the following lines, are copied in every case.
            eta.IsManualInputMaxGirdBesidesCount = plusService != null && plusService.Enabled && position.Pririra.IsManualInputMaxGirdBesidesCount;
            eta.IsManualInputMaxGirdFrontCount = plusService != null && plusService.Enabled && position.Pririra.IsManualInputMaxGirdFrontCount;
            eta.MaxGirdBesidesCount = position.Pririra.MaxGirdBesidesCount;
            eta.MaxGirdFrontCount = position.Pririra.MaxGirdFrontCount;
            eta.ElementStaggering = position.Pririra.ElementStaggering;
            eta.ParallelAligned = position.Pririra.ParallelAligned;
            eta.DiameterTransverseReinforcement = position.Pririra.DiameterTransverseReinforcement.get_Value(Linear.mm);
            eta.DiameterLongitudinalReinforcement = position.Pririra.DiameterLongitudinalReinforcement.get_Value(Linear.mm);
            // The shear check at the interface is switched on exactly for composite slabs.
            eta.IsVerificationOfShearAtTheInterface = position.Geometry.Slab.SlabType == ProFi.Contracts.EnumDictionary.SlabTyp.Composite;
            eta.IsSkipBoundproofErrors = false;
            eta.SurfaceRoughness = position.Pririra.SurfaceRoughness;
            // For Mono slabs, position.Pririra.BondProof must be a BondProofPririra, and its
            // values are copied before the bond proof objects are handed over.
            if (position.Geometry.Slab.SlabType == ProFi.Contracts.EnumDictionary.SlabTyp.Composite && !ProgramProperties.UseOldBoundProofData)
            {
                position.BondProof.SetBondProofValues(position.Pririra.BondProof as BondProofPririra);
            }
            // eta.BondProof comes from LatticeBeam through a direct cast. If LatticeBeam does not
            // implement IBondProof, the cast throws an InvalidCastException.
            eta.BondProof = (IBondProof)position.LatticeBeam;
            eta.BondProofPririra = position.Pririra.BondProof;
            // This dereferences position.Pririra.BondProof, so that object must exist for every
            // slab type.
            eta.LatticeGirderHeightsFreely = position.Pririra.BondProof.LatticeGirderHeightsFreelySelectable;
            eta.IsSimultaneouslyStaticAndFatigueLoading = false;
            if (position.Pririra.IsFatigueDesign)
            {
                eta.IsFatigueDesign = true;
                eta.FatigueLoadingCase = position.Pririra.FatigueDesign.DesignCase;
                eta.Min_VEd_fat = position.Pririra.FatigueDesign.Min.get_Value(Pointload.N);
                eta.Max_VEd_fat = position.Pririra.FatigueDesign.Max.get_Value(Pointload.N);
                // Only the Manual case uses the stored number of cycles. Any other case uses
                // 1000000. For example, a non-manual case with a stored value of 5000 still passes
                // 1000000.
                eta.NumberOfLoadCycles = position.Pririra.FatigueDesign.DesignCase == EFatigueLoadingCase.Manual
                    ? position.Pririra.FatigueDesign.NumberOfLoadCycles
                    : 1000000;
            }
            else
            {
                // When fatigue design is off, only the flag is reset. The fatigue case, the
                // minimum and maximum VEd and the cycle count keep whatever values eta held
                // before.
                eta.IsFatigueDesign = false;
            }
        }

        /// <summary>
        /// Weist die Inputparameter für die Berechnung von NOR zu.
        /// </summary>
        /// <param name="eta">Das NOR-Berechnungsverfahren.</param>
        private void AssignmentETANOR(CalculationNOR eta)
        {
            // The general ETA mapping has to run first. The NOR-specific material flags are then
            // set on top of it.
            AssignmentETA(eta);

            NORMaterialOptions option = position.Geometry.Slab.MaterialOptions.GetMaterialOption<NORMaterialOptions>();
            // If the slab has no NOR material option, the three aggregate flags keep their
            // previous values on eta.
            if (option != null)
            {
                eta.IsMaximumAggregateSizeD_maxLittle16mm = option.IsMaximumAggregateSizeD_maxLittle16mm;
                eta.IsCourseAggregateAmountLittle50Procent = option.IsCourseAggregateAmountLittle50Procent;
                eta.IsSoftRockAsCoarseAggregate = option.IsSoftRockAsCoarseAggregate;
            }
        }

        /// <summary>
        /// Holt die Position des Randes.
        /// </summary>
        /// <returns>Die Position des Randes.</returns>
        private EPositionOfEdge GetPositionOfEdge()
        {
            // The result depends on the unit case and the column's edge flags. Unit cases 2, 6 and
            // 9 give Bottom or Top. Case 3 gives Right or Left. Cases 4, 7 and 8 combine a
            // vertical and a horizontal value.
            switch (position.Common.UnitCase)
            {
                case 2: // Randlastfall
                case 6: // Eckfallfall
                case 9: // Eckfallfall mit zusammenhängendem Stahl
                    if (position.Geometry.Column.IsEdgeDown)
                        return EPositionOfEdge.Bottom;
                    else
                        return EPositionOfEdge.Top;
                case 3: // Randlastfall
                    // For example, unit case 3 with IsEdgeRight false returns Left.
                    if (position.Geometry.Column.IsEdgeRight)
                        return EPositionOfEdge.Right;
                    else
                        return EPositionOfEdge.Left;
                case 4: // Eckfallfall
                case 7: // Eckfallfall direkt
                case 8: // Eckfallfall mit zusammenhängendem Stahl
                    // The values are combined as flags, so a corner with IsEdgeDown and
                    // IsEdgeRight yields Bottom | Right.
                    EPositionOfEdge positionOfEdge = EPositionOfEdge.Top;
                    // For example, unit case 4 with IsEdgeDown false and IsEdgeRight true returns
                    // Top | Right.
                    if (position.Geometry.Column.IsEdgeDown)
                        positionOfEdge = EPositionOfEdge.Bottom;
                    if (position.Geometry.Column.IsEdgeRight)
                        positionOfEdge = positionOfEdge | EPositionOfEdge.Right;
                    else
                        positionOfEdge = positionOfEdge | EPositionOfEdge.Left;
                    return positionOfEdge;
                default:
                    // Unit cases 1 and 5, and any case not listed above, have no edge position.
                    return EPositionOfEdge.None;
            }
        }

        /// <summary>
        /// Führt die Änderung der Eigenschaft des Models.
        /// </summary>
        /// <param name="sender">Der Ereignissender.</param>
        /// <param name="e">Die Argumente.</param>
        /// <remarks>
        /// Die Zuweisung ist erbringt nicht außerhalb des Pririra-Produktes.
        /// </remarks>
        public void ModelPropertyChanged(object sender, PropertyChangedEventArgs e)
        {
            // Nothing is reassigned without a position, for unit cases above 100, or for products
            // other than Pririra.
            if(position == null || position.Common.UnitCase > 100 || position.Common.Product != EProduct.Pririra)
                return;

            // Property names not listed here are ignored. "IModel" and "Common.DesignCode" only
            // reassign the input. The unit case and the geometry, load, product and option names
            // also refresh DesignCodeCalculation, but only when one has been set.
            switch (e.PropertyName)
            {
                case "IModel":
                    Assignment();
                    break;
                case "Common.DesignCode":
                    Assignment();
                    break;
                case "Common.UnitCase":
                    Assignment();
                    if (DesignCodeCalculation != null)
                        DesignCodeCalculation.Refresh();
                    break;
                case "Slab.h":
                case "Column.IsEdgeLeft":
                case "Column.IsEdgeDown":
                case "Column.IsEdgeUp":
                case "Slab.dm":
                case "Slab.DmY":
                case "Column.a":
                case "Column.b":
                case "Column.c":
                case "Column.e":
                case "StaticLoad.VEd":
                case "Common.Product":
                case "Column.IsEdgeRight":
                case "Slab.SlabType":
                case "Column.PenetrationDepth":
                case "Options.Current.ApproximationLevel":
                    Assignment();
                    if (DesignCodeCalculation != null)
                        DesignCodeCalculation.Refresh();
                    break;
            }
        }

        /// <summary>
        /// Aktualisiert das Projekt.
        /// </summary>
        public void Refresh()
        {
            // Refresh only reassigns the input. Unlike the property-change path, it never
            // refreshes DesignCodeCalculation.
            Assignment();
        }
        #endregion
    }
}
