using System;
using System.Collections.Generic;
using System.Linq.Expressions;
using FentaVan.Bindings;
using FentaVan.Bindings.Storage;
using BrariTor.Calculation.Contracts;
using BrariTor.Calculation.Extensions;
using BrariTor.Calculation.Models;
using BrariTor.Project;
using BrariTor.Services;

namespace BrariTor.Calculation
{
    /// <summary>
    /// Keeps VRdBase_Along and VRdBase_Across of the calculation service up to date while the slab
    /// and the assembling girder of the current position are edited. Each input is bound one way to
    /// both values; every change recalculates them for a load of zero, so they show the base
    /// resistance of slab and assembling girder before any additional girder.
    /// </summary>
    internal class VRdBaseInjector
    {
        private readonly BindingCollection m_bindings = new BindingCollection();

        public VRdBaseInjector(IServiceProvider container)
        {
            var positionProvider = container.GetService<PositionProvider>();
            var calculationService = container.GetService<ICalculationService>();

            var inputs = new Expression<Func<object>>[]
            {
                () => positionProvider.Model.Slab.Type,
                () => positionProvider.Model.Slab.Concrete,
                () => positionProvider.Model.Slab.ConcreteCover.Value,
                () => positionProvider.Model.Slab.JointRoughness,
                () => positionProvider.Model.Slab.Height.Value,
                () => positionProvider.Model.Slab.StaticHeight.Value,
                () => positionProvider.Model.Slab.IsFatigue,
                () => positionProvider.Model.LatticeGirder.IsBaseLatticeGirder,
                () => positionProvider.Model.LatticeGirder.AssemblingGirderDistance.Value,
                () => positionProvider.Model.LatticeGirder.AssemblingLatticeGirderProperties.Type,
                () => positionProvider.Model.LatticeGirder.AssemblingLatticeGirderProperties.Height.Value,
                () => positionProvider.Model.LatticeGirder.AssemblingLatticeGirderProperties.Diagonal.Value,
            };

            foreach (var input in inputs)
            {
                m_bindings.AddOneWay(input, () => calculationService.VRdBase_Along.Value,
                    _ => Calculate(positionProvider.Model, ELatticeGirderDirection.along));
                m_bindings.AddOneWay(input, () => calculationService.VRdBase_Across.Value,
                    _ => Calculate(positionProvider.Model, ELatticeGirderDirection.across));
            }
        }

        /// <summary>
        /// Switching on rebuilds the bindings, which recalculates both values at once.
        /// </summary>
        public bool BindingsEnabled
        {
            get { return m_bindings.NewBindingMode == BindingMode.Actived; }
            set
            {
                m_bindings.NewBindingMode = value ? BindingMode.Actived : BindingMode.Deactivated;
                foreach (IAdvancedBindingNode node in m_bindings)
                {
                    node.Mode = m_bindings.NewBindingMode;
                }
            }
        }

        /// <summary>
        /// VRdBase in N/m for the given direction; NaN while the input cannot be calculated (for
        /// example a concrete class or girder type the tables do not hold).
        /// </summary>
        private static double Calculate(IPosition position, ELatticeGirderDirection direction)
        {
            try
            {
                var latticeGirderModel = position.CreateLatticeGirder();
                latticeGirderModel.LatticeGriderServiceability.LatticeGirderDirection = direction;
                latticeGirderModel.LatticeGriderAgainstShear.LatticeGirderDirection = direction;

                var load = new LoadItemModel();
                var calculationItem = new CalculationLoadItem
                {
                    SlabModel = position.CreateSlab(),
                    LatticeGirderModel = latticeGirderModel,
                    LoadItemModel = load,
                    LoadItemModelList = new List<ILoadItemModel> { load }
                };
                calculationItem.Start();

                return calculationItem.VRdBase;
            }
            catch (Exception)
            {
                return double.NaN;
            }
        }
    }
}
