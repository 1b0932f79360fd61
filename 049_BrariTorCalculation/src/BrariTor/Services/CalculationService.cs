/*
 * Turns the current project position into calculation inputs, runs them and publishes the results.
 * OnContainerLoadFinished must run first: it builds the service container, registering a
 * PositionProvider if none is found, and creates the VRdBase injector that Start and the
 * background-calculation switch rely on. Start reads the position and builds one shared slab model
 * and one lattice girder template. For each load area it then builds a left and a right side, each
 * with a static input and, only when fatigue applies, a fatigue input. The finished Calculation's
 * results are stored in Results, and then Calculated is raised.
 */
using System;
using System.ComponentModel.Design;
using System.Linq;
using System.Runtime.CompilerServices;
using SellaVia.Common;
using SellaVia.Measurement;
using BrariTor.Calculation;
using BrariTor.Calculation.Contracts;
using BrariTor.Calculation.Models;
using BrariTor.Project;

namespace BrariTor.Services
{
    internal class CalculationService : ICalculationService, IService, IDelayLoadService
    {
        /// <summary>
        /// Built in OnContainerLoadFinished around the provider passed there and null until then,
        /// so Start depends on that call having happened.
        /// </summary>
        private ServiceContainer m_serviceContainer;
        /// <summary>
        /// Created in OnContainerLoadFinished; IsVrdBaseBackgroundCalculationEnabled reads and
        /// writes its BindingsEnabled flag, so that property also needs the call first.
        /// </summary>
        private VRdBaseInjector m_vRdbaseInjector;

        /// <summary>
        /// Raised at the end of each Start that completes, with EventArgs.Empty.
        /// </summary>
        public event EventHandler Calculated;

        /// <summary>
        /// Only the two VRdBase properties are created here; Results stays null until Start
        /// finishes.
        /// </summary>
        public CalculationService()
        {
            VRdBase_Along = new MeasurementProperty<Lineload>();
            VRdBase_Across = new MeasurementProperty<Lineload>();
        }

        #region IService
        /// <summary>
        /// Reports the runtime type name, so a derived type would report its own name.
        /// </summary>
        public string Name { get { return GetType().Name; } }
        #endregion

        #region ICalculationService
        public IMeasurementProperty<Lineload> VRdBase_Along { get; private set; }
        public IMeasurementProperty<Lineload> VRdBase_Across { get; private set; }
        public IResults Results { get; private set; }

        /// <summary>
        /// Passes straight through to the injector's BindingsEnabled and keeps no state of its own.
        /// </summary>
        public bool IsVrdBaseBackgroundCalculationEnabled 
        { 
            get
            {
                return m_vRdbaseInjector.BindingsEnabled;
            } 
            set
            {
                m_vRdbaseInjector.BindingsEnabled = value;
            }
        
        }

        /// <summary>
        /// Wraps the given provider in a ServiceContainer so that a PositionProvider can be added
        /// when the provider does not supply one. The new provider gets the IViewController
        /// resolved from the same container and false as its second argument. The injector is built
        /// from the original provider, not from the wrapper.
        /// </summary>
        public void OnContainerLoadFinished(IServiceProvider container)
        {
            m_serviceContainer = new ServiceContainer(container);

            if (m_serviceContainer.GetService<PositionProvider>() == null)
            {
                m_serviceContainer.AddService(new PositionProvider(m_serviceContainer.GetService<IViewController>(), false), true);
            }

            m_vRdbaseInjector = new VRdBaseInjector(container);
        }

        /// <summary>
        /// Clears Results first, so if any step below throws, Results stays null and Calculated is
        /// not raised.
        /// </summary>
        public void Start()
        {
            Results = null;

            var calculation = new Calculation.Calculation();

            // The position is the PositionProvider's Model; the model builders below read
            // position.Slab and position.LatticeGirder directly from it.
            var position = m_serviceContainer.GetService<PositionProvider>()?.Model;

            var slabModel = SetSlabModel(position);
            var latticeGirderModel = SetLatticeGirderModel(position);

            // Fills calculation.CalculationPositions with one entry per load area before the
            // calculation runs them.
            SetCalculationOnSide(position, calculation, slabModel, latticeGirderModel);

            calculation.Start();

            // Subscribers to Calculated see the new Results because it is assigned before the
            // event fires.
            Results = calculation.Results;
            if (Calculated != null)
            {
                Calculated(this, EventArgs.Empty);
            }
        }

        /// <summary>
        /// Copies slab properties into a SlabModel with lengths in mm, and fixes bw at 1000 on the
        /// same mm scale as c, h and d. This single instance is shared by reference by every side
        /// of every load area.
        /// </summary>
        private SlabModel SetSlabModel(IPosition position)
        {
            var slabModel = new SlabModel
            {
                Concrete = new ConcreteModel(position.Slab.Concrete),
                c = position.Slab.ConcreteCover[Linear.mm],
                h = position.Slab.Height[Linear.mm],
                d = position.Slab.StaticHeight[Linear.mm],
                SurfaceRoughness = position.Slab.JointRoughness,
                bw = 1000,
                Type = position.Slab.Type,
                IsFatigue = position.Slab.IsFatigue
            };

            return slabModel;
        }

        /// <summary>
        /// Builds two girder descriptions. LatticeGriderServiceability comes from the assembling
        /// girder together with its spacing sG, and LatticeGriderAgainstShear comes from the
        /// additional girder with sG set to -1. The result is a template that each side clones.
        /// </summary>
        private LatticeGirderModel SetLatticeGirderModel(IPosition position)
        {
            var latticeGirderModel = new LatticeGirderModel();
            // This is only a default; it is replaced below by the position's
            // AssemblingGirderInput.
            latticeGirderModel.LatticeGriderServiceabilityInputOption = ELatticeGriderServiceabilityInputOption.GirderDistance;

            var latticeGirder = new LatticeGirderPropertiesModel();
            {
                //2d cross-section
                latticeGirder.LatticeGriderType = position.LatticeGirder.AssemblingLatticeGirderProperties.Type;
                latticeGirder.ds_DIA = position.LatticeGirder.AssemblingLatticeGirderProperties.Diagonal[Linear.mm];
                latticeGirder.ds_OG = position.LatticeGirder.AssemblingLatticeGirderProperties.TopChord[Linear.mm];
                latticeGirder.ds_UG = position.LatticeGirder.AssemblingLatticeGirderProperties.BottomChord[Linear.mm];
                latticeGirder.h = position.LatticeGirder.AssemblingLatticeGirderProperties.Height[Linear.mm];

                latticeGirderModel.LatticeGriderServiceabilityInputOption = position.LatticeGirder.AssemblingGirderInput;
                // sG is the girder spacing in mm. With SlabWidthAndGirderCount it is the width
                // divided by the count, e.g. 2400 / 4 = 600. Any other option leaves sG at its
                // default.
                switch (position.LatticeGirder.AssemblingGirderInput)
                {
                    case ELatticeGriderServiceabilityInputOption.SlabWidthAndGirderCount:
                        latticeGirder.sG = position.LatticeGirder.SlabWidth[Linear.mm] / position.LatticeGirder.AssemblingGirderCount;
                        break;
                    case ELatticeGriderServiceabilityInputOption.GirderDistance:
                        latticeGirder.sG = position.LatticeGirder.AssemblingGirderDistance[Linear.mm];
                        break;
                }
                // When the assembling girder is not a base girder, any spacing computed above is
                // replaced by double.MaxValue.
                if(!position.LatticeGirder.IsBaseLatticeGirder)
                {
                    latticeGirder.sG = double.MaxValue;
                }

                latticeGirderModel.IsBaseLatticeGirder = position.LatticeGirder.IsBaseLatticeGirder;

                latticeGirderModel.LatticeGriderServiceability = latticeGirder;
            }

            latticeGirder = new LatticeGirderPropertiesModel();
            {
                //2d cross-section
                latticeGirder.LatticeGriderType = position.LatticeGirder.AdditionalLatticeGirderProperties.Type;
                latticeGirder.ds_DIA = position.LatticeGirder.AdditionalLatticeGirderProperties.Diagonal[Linear.mm];
                latticeGirder.ds_OG = position.LatticeGirder.AdditionalLatticeGirderProperties.TopChord[Linear.mm];
                latticeGirder.ds_UG = position.LatticeGirder.AdditionalLatticeGirderProperties.BottomChord[Linear.mm];
                latticeGirder.h = position.LatticeGirder.AdditionalLatticeGirderProperties.Height[Linear.mm];

                //Vrdc
                latticeGirder.sG = -1;

                latticeGirderModel.LatticeGriderAgainstShear = latticeGirder;
            }
            return latticeGirderModel;
        }

        /// <summary>
        /// For each load area, adds one CalculationPosition and fills its left and right sides. The
        /// fatigue sides are null unless the slab is marked for fatigue with a loading case other
        /// than None.
        /// </summary>
        private void SetCalculationOnSide(IPosition position, Calculation.Calculation calculation, SlabModel slabModel, LatticeGirderModel latticeGirderModel)
        {
            foreach (var item in position.LoadAreas)
            {
                CalculationPosition calculationPosition = new CalculationPosition();
                calculation.CalculationPositions.Add(calculationPosition);

                var left = this.SetLoadsLeftStatic(item, position, calculation, slabModel, latticeGirderModel);
                calculationPosition.LeftSide.Static = left;
                var leftFatigueDesign = this.SetLoadsLeftFatigueDesign(item, position, calculation, slabModel, latticeGirderModel);
                calculationPosition.LeftSide.Fatigue = leftFatigueDesign;

                var right = this.SetLoadsRightStatic(item, position, calculation, slabModel, latticeGirderModel);
                calculationPosition.RightSide.Static = right;
                var rightFatigueDesign = this.SetLoadsRightFatigueDesign(item, position, calculation, slabModel, latticeGirderModel);
                calculationPosition.RightSide.Fatigue = rightFatigueDesign;

                //Each side also gets the first load of the opposite side

                left.LoadItemModels.Add(right.LoadItemModels.First());
                // Add appends, so left's first item is still its own edge load at x0 = 0. Right
                // therefore receives that load, while left has already received right's edge load
                // at x0 = Length.
                right.LoadItemModels.Add(left.LoadItemModels.First());

                // Uses the same guard as the fatigue builders; without it the First() calls would
                // run on null sides.
                if (position.Slab.IsFatigue && position.Slab.FatigueLoadingCase != EFatigueLoadingCase.None)
                {
                    leftFatigueDesign.LoadItemModels.Add(rightFatigueDesign.LoadItemModels.First());
                    rightFatigueDesign.LoadItemModels.Add(leftFatigueDesign.LoadItemModels.First());
                }
            }
        }

        /// <summary>
        /// The left edge load sits at x0 = 0 with the left bending reinforcement and left shear
        /// force. When Pointload is set, each point load adds an item at its own distance. Shear
        /// values are scaled by 1000, e.g. 25 kN/m becomes 25000.
        /// </summary>
        private CalculationOnSide SetLoadsLeftStatic(ILoadArea item, IPosition position, Calculation.Calculation calculation, SlabModel slabModel, LatticeGirderModel latticeGirderModel)
        {
            var side = new CalculationOnSide();
            {
                side.Side = ESide.Left;
                side.SlabModel = slabModel;
                // Each side clones the girder template before setting directions. Both girder
                // descriptions are set to across when ShearLoadAcrossToLatticeGirderLengthways is
                // true, and to along otherwise.
                side.LatticeGirderModel = latticeGirderModel.Clone() ;
                side.LatticeGirderModel.LatticeGriderServiceability.LatticeGirderDirection = item.ShearLoadAcrossToLatticeGirderLengthways ? ELatticeGirderDirection.across : ELatticeGirderDirection.along; 
                side.LatticeGirderModel.LatticeGriderAgainstShear.LatticeGirderDirection = item.ShearLoadAcrossToLatticeGirderLengthways ? ELatticeGirderDirection.across : ELatticeGirderDirection.along;
            }

            LoadItemModel load = new LoadItemModel();
            {
                load.As = item.BendingReinforcementLeft[Surface.mm2];
                load.VEd = item.ShearForceLeft[Lineload.kN_m] * 1000;
                load.x0 = 0;
            }
            side.LoadItemModels.Add(load);

            if (item.Pointload)
            {
                foreach (var item2 in item.PointLoads)
                {
                    load = new LoadItemModel();
                    {
                        load.As = item.BendingReinforcementRight[Surface.mm2];
                        load.VEd = item2.Value[Lineload.kN_m] * 1000;
                        load.x0 = item2.Distance[Linear.mm];
                    }
                    side.LoadItemModels.Add(load);
                }
            }

            // Each side gets its own OptionModel carrying the load area's VEdLE05VRdmax value.
            var option = new OptionModel();
            {
                option.VEdLE05VRdmax = item.VEdLE05VRdmax;
            }
            side.OptionModel = option;

            return side;
        }

        /// <summary>
        /// Returns null when fatigue does not apply. Otherwise it builds the same edge and
        /// point-load items as the static left side and adds min and max shear for fatigue. The
        /// edge load also carries the slab's number of load cycles and its fatigue loading case.
        /// </summary>
        private CalculationOnSide SetLoadsLeftFatigueDesign(ILoadArea item, IPosition position, Calculation.Calculation calculation, SlabModel slabModel, LatticeGirderModel latticeGirderModel)
        {
            if (!position.Slab.IsFatigue || position.Slab.FatigueLoadingCase == EFatigueLoadingCase.None)
            {
                return null;
            }

            var side = new CalculationOnSideFatigueDesign();
            {
                side.Side = ESide.Left;
                side.SlabModel = slabModel;
                side.LatticeGirderModel = latticeGirderModel.Clone();
                side.LatticeGirderModel.LatticeGriderServiceability.LatticeGirderDirection = item.ShearLoadAcrossToLatticeGirderLengthways ? ELatticeGirderDirection.across : ELatticeGirderDirection.along;
                side.LatticeGirderModel.LatticeGriderAgainstShear.LatticeGirderDirection = item.ShearLoadAcrossToLatticeGirderLengthways ? ELatticeGirderDirection.across : ELatticeGirderDirection.along;
            }

            LoadItemModel load = new LoadItemModel();
            {
                load.As = item.BendingReinforcementLeft[Surface.mm2];
                load.VEd = item.ShearForceLeft[Lineload.kN_m] * 1000;
                load.x0 = 0;

                load.VEd_min = item.ShearForceLeftMin[Lineload.kN_m] * 1000; 
                load.VEd_max = item.ShearForceLeftMax[Lineload.kN_m] * 1000;

                load.NumberOfLoadCycles = position.Slab.NumberOfLoadCycles;
                load.FatigueLoadingCase = position.Slab.FatigueLoadingCase;
            }
            side.LoadItemModels.Add(load);

            // These sum the absolute fatigue min and max values of the point loads, in kN/m, for
            // the distributed-load terms below.
            var delta_pd_sum_min = 0d;
            var delta_pd_sum_max = 0d;

            if (item.Pointload)
            {
                foreach (var pointload in item.PointLoads)
                {
                    var load2 = new LoadItemModel();
                    {
                        load2.As = item.BendingReinforcementRight[Surface.mm2];
                        load2.VEd = pointload.Value[Lineload.kN_m] * 1000;
                        load2.x0 = pointload.Distance[Linear.mm];

                        load2.VEd_min = pointload.VEd_fat_min[Lineload.kN_m] * 1000;
                        load2.VEd_max = pointload.VEd_fat_max[Lineload.kN_m] * 1000;

                        delta_pd_sum_min += Math.Abs(pointload.VEd_fat_min[Lineload.kN_m]);
                        delta_pd_sum_max += Math.Abs(pointload.VEd_fat_max[Lineload.kN_m]);
                    }
                    side.LoadItemModels.Add(load2);

                }
            }

            // Only the edge load gets these values: both edge shears taken as absolute values,
            // less the point-load sums, divided by the length in mm, times 1000. E.g. min shears
            // 30 and 20, one point load of 10 and a length of 2000 give (30 + 20 - 10) / 2000 *
            // 1000 = 20.
            load.delta_pmin = (Math.Abs(item.ShearForceLeftMin[Lineload.kN_m]) + Math.Abs(item.ShearForceRightMin[Lineload.kN_m] ) - delta_pd_sum_min) / item.Length[Linear.mm] * 1000;
            load.delta_pmax = (Math.Abs(item.ShearForceLeftMax[Lineload.kN_m]) + Math.Abs(item.ShearForceRightMax[Lineload.kN_m]) - delta_pd_sum_max) / item.Length[Linear.mm] * 1000;


            var option = new OptionModel();
            {
                option.VEdLE05VRdmax = item.VEdLE05VRdmax;
            }
            side.OptionModel = option;

            return side;
        }

        /// <summary>
        /// Mirrors the left static side, but the edge load uses the right reinforcement and right
        /// shear force and sits at x0 = Length in mm.
        /// </summary>
        private CalculationOnSide SetLoadsRightStatic(ILoadArea item, IPosition position, Calculation.Calculation calculation, SlabModel slabModel, LatticeGirderModel latticeGirderModel)
        {
            var side = new CalculationOnSide();
            {
                side.Side = ESide.Right;
                side.SlabModel = slabModel;
                side.LatticeGirderModel = latticeGirderModel.Clone();
                side.LatticeGirderModel.LatticeGriderServiceability.LatticeGirderDirection = item.ShearLoadAcrossToLatticeGirderLengthways ? ELatticeGirderDirection.across : ELatticeGirderDirection.along;
                side.LatticeGirderModel.LatticeGriderAgainstShear.LatticeGirderDirection = item.ShearLoadAcrossToLatticeGirderLengthways ? ELatticeGirderDirection.across : ELatticeGirderDirection.along;
            }

            LoadItemModel load = new LoadItemModel();
            {
                load.As = item.BendingReinforcementRight[Surface.mm2];
                load.VEd = item.ShearForceRight[Lineload.kN_m] * 1000;
                load.x0 = item.Length[Linear.mm];
            }
            side.LoadItemModels.Add(load);

            if (item.Pointload)
            {
                foreach (var item2 in item.PointLoads)
                {
                    load = new LoadItemModel();
                    {
                        load.As = item.BendingReinforcementRight[Surface.mm2];
                        load.VEd = item2.Value[Lineload.kN_m] * 1000;
                        load.x0 = item2.Distance[Linear.mm];
                    }
                    side.LoadItemModels.Add(load);
                }
            }

            var option = new OptionModel();
            {
                option.VEdLE05VRdmax = item.VEdLE05VRdmax;
            }
            side.OptionModel = option;

            return side;
        }

        /// <summary>
        /// Mirrors the left fatigue side, using the right edge values at x0 = Length. The
        /// delta_pmin and delta_pmax formula still uses both edges, so both sides get the same
        /// values from the same inputs.
        /// </summary>
        private CalculationOnSide SetLoadsRightFatigueDesign(ILoadArea item, IPosition position, Calculation.Calculation calculation, SlabModel slabModel, LatticeGirderModel latticeGirderModel)
        {
            if (!position.Slab.IsFatigue || position.Slab.FatigueLoadingCase == EFatigueLoadingCase.None)
            {
                return null;
            }

            var side = new CalculationOnSideFatigueDesign();
            {
                side.Side = ESide.Right;
                side.SlabModel = slabModel;
                side.LatticeGirderModel = latticeGirderModel.Clone();
                side.LatticeGirderModel.LatticeGriderServiceability.LatticeGirderDirection = item.ShearLoadAcrossToLatticeGirderLengthways ? ELatticeGirderDirection.across : ELatticeGirderDirection.along;
                side.LatticeGirderModel.LatticeGriderAgainstShear.LatticeGirderDirection = item.ShearLoadAcrossToLatticeGirderLengthways ? ELatticeGirderDirection.across : ELatticeGirderDirection.along;
            }

            LoadItemModel load = new LoadItemModel();
            {
                load.As = item.BendingReinforcementRight[Surface.mm2];
                load.VEd = item.ShearForceRight[Lineload.kN_m] * 1000;
                load.x0 = item.Length[Linear.mm];

                load.VEd_min = item.ShearForceRightMin[Lineload.kN_m] * 1000;
                load.VEd_max = item.ShearForceRightMax[Lineload.kN_m] * 1000;

                load.NumberOfLoadCycles = position.Slab.NumberOfLoadCycles;
                load.FatigueLoadingCase = position.Slab.FatigueLoadingCase;
            }
           
            side.LoadItemModels.Add(load);

            var delta_pd_sum_min = 0d;
            var delta_pd_sum_max = 0d;

            if (item.Pointload)
            {
                foreach (var pointload in item.PointLoads)
                {
                    var load2 = new LoadItemModel();
                    {
                        load2.As = item.BendingReinforcementRight[Surface.mm2];
                        load2.VEd = pointload.Value[Lineload.kN_m] * 1000;
                        load2.x0 = pointload.Distance[Linear.mm];

                        load2.VEd_min = pointload.VEd_fat_min[Lineload.kN_m] * 1000;
                        load2.VEd_max = pointload.VEd_fat_max[Lineload.kN_m] * 1000;

                        delta_pd_sum_min += Math.Abs(pointload.VEd_fat_min[Lineload.kN_m]);
                        delta_pd_sum_max += Math.Abs(pointload.VEd_fat_max[Lineload.kN_m]);
                    }
                    side.LoadItemModels.Add(load2);


                }
            }

            load.delta_pmin = (Math.Abs(item.ShearForceLeftMin[Lineload.kN_m]) + Math.Abs(item.ShearForceRightMin[Lineload.kN_m]) - delta_pd_sum_min)/ item.Length[Linear.mm] * 1000;
            load.delta_pmax = (Math.Abs(item.ShearForceLeftMax[Lineload.kN_m]) + Math.Abs(item.ShearForceRightMax[Lineload.kN_m]) - delta_pd_sum_max) / item.Length[Linear.mm] * 1000;

            var option = new OptionModel();
            {
                option.VEdLE05VRdmax = item.VEdLE05VRdmax;
            }
            side.OptionModel = option;

            return side;
        }
        #endregion
    }

    /// <summary>
    /// Creates a new CalculationService on each call; OnContainerLoadFinished must be called on it
    /// before Start.
    /// </summary>
    public class CalculationServiceFactory : IServiceFactory
    {
        public IService CreateService()
        {
            return new CalculationService();
        }
    }
}
