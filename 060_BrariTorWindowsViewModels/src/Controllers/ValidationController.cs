/*
 * Keeps validation results flowing from the validation service to input view model properties. The
 * public constructor chains to the private one, which creates the binding list and the
 * distribution. It then calls configureDistribution. That method registers targets, each pairing a
 * path in the position model with a view model instance and one of its properties. Last, it binds
 * the service's Result one-way into the distribution. The add…Binding methods build validation
 * configurations whose Model and ViewModel are fed by one-way lambda bindings stored in the same
 * list.
 */
using System;
using System.Collections.ObjectModel;
using System.Linq.Expressions;
using Hardcodet.Util.Dependencies;
using BrariTor.Project;
using BrariTor.Services;
using BrariTor.Windows.ViewModels.LatticeGirder;

namespace BrariTor.Windows.ViewModels.Controllers
{
    /// <summary>
    /// Represents the manager controlling validation between the view model and the model
    /// </summary>
    public sealed class ValidationController
    {
        #region Private Members
        /// <summary>
        /// m_bindings maintains all bindings of this manager
        /// </summary>
        private readonly ObservableCollection<LambdaBinding> m_bindings;

        /// <summary>
        /// m_slabConfiguration maintains the slab validation configuration.
        /// </summary>
        private Validation.SlabConfiguration m_slabConfiguration;

        /// <summary>
        /// m_assemblingLatticeGirderPropertiesConfiguration maintains the configuration validating a lattice girder of the input.
        /// </summary>
        private Validation.AssemblingLatticeGirderPropertiesConfiguration m_assemblingLatticeGirderPropertiesConfiguration;

        /// <summary>
        /// m_additionalLatticeGirderPropertiesConfiguration maintains the configuration validating the additional lattice girder of the input.
        /// </summary>
        private Validation.AdditionalLatticeGirderPropertiesConfiguration m_additionalLatticeGirderPropertiesConfiguration;

        /// <summary>
        /// m_distribution maintains the validation distribution.
        /// </summary>
        private readonly Validation.Distribution.ValidationDistribution m_distribution;
        #endregion
        /// <summary>
        /// Initializes the bindings and the validation distribution.
        /// </summary>
        private ValidationController()
        {
            // Every binding created in this class goes into this list, so the controller holds a
            // reference to each one for as long as it exists.
            m_bindings = new ObservableCollection<LambdaBinding>();
            m_distribution = new Validation.Distribution.ValidationDistribution();
        }
        /// <summary>
        /// Initializes a new instance of the <see cref="ValidationController"/> class.
        /// </summary>
        /// <param name="provider"></param>
        public ValidationController(IServiceProvider provider) : this()
        {
            // This check runs before any service is resolved, so a null provider fails here rather
            // than as a null dereference inside configureDistribution.
            GenericHelperMethods.ThrowIfNull(provider, nameof(provider));
            // This relies on m_distribution already existing, which holds because the chained
            // this() constructor runs before this body.
            configureDistribution(provider);
        }
        #region Private Methods
        /// <summary>
        /// Uses the <paramref name="provider"/> to add a slab binding.
        /// </summary>
        /// <param name="provider">The service provider.</param>
        private void addSlabBinding(IServiceProvider provider)
        {
            // The two services are resolved once, and the lambdas below capture these locals.
            // Model and Input are therefore read from these instances each time a lambda runs.
            var provider1 = provider.GetService<PositionProvider>();
            var provider2 = provider.GetService<MainWindow>();
            // The delegate resolves IValidationService afresh on each call and validates the whole
            // position model, not only its slab.
            m_slabConfiguration = new Validation.SlabConfiguration(() =>
            {
                return provider.GetService<IValidationService>().GetValidator<IPosition>().Validate(provider1.Model);
            });
            // One-way binding that pushes the position model's slab into the configuration's
            // Model.
            m_bindings.Add(LambdaBinding.BindOneWay<ISlab>(() => provider1.Model.Slab,
                                                           () => m_slabConfiguration.Model));
            m_bindings.Add(LambdaBinding.BindOneWay<SlabViewModel>(() => provider2.Input.Slab,
                                                                   () => m_slabConfiguration.ViewModel));
            // ViewModel is also assigned directly here, so the configuration holds the current
            // slab view model as soon as this method returns.
            m_slabConfiguration.ViewModel = provider2.Input.Slab;
        }
        /// <summary>
        /// Uses the <paramref name="provider"/> to add the lattice girder bindings.
        /// </summary>
        /// <param name="provider">The service provider.</param>
        private void addLatticeGirderBinding(IServiceProvider provider)
        {
            var provider1 = provider.GetService<PositionProvider>();
            var provider2 = provider.GetService<MainWindow>();
            // Follows the same pattern as the slab configuration, with a validation delegate that
            // also checks the entire position.
            m_assemblingLatticeGirderPropertiesConfiguration = new Validation.AssemblingLatticeGirderPropertiesConfiguration(() =>
            {
                return provider.GetService<IValidationService>().GetValidator<IPosition>().Validate(provider1.Model);
            });
            m_bindings.Add(LambdaBinding.BindOneWay<ILatticeGirderProperties>(() => provider1.Model.LatticeGirder.AssemblingLatticeGirderProperties,
                                                                              () => m_assemblingLatticeGirderPropertiesConfiguration.Model));
            // Both lattice girder configurations bind to the same Input.LatticeGirder view model.
            // They differ only in which girder properties feed their Model.
            m_bindings.Add(LambdaBinding.BindOneWay<InputViewModel>(() => provider2.Input.LatticeGirder,
                                                                    () => m_assemblingLatticeGirderPropertiesConfiguration.ViewModel));
            m_assemblingLatticeGirderPropertiesConfiguration.ViewModel = provider2.Input.LatticeGirder;

            // The additional girder gets its own configuration and delegate, with a separate Model
            // source and the same ViewModel source.
            m_additionalLatticeGirderPropertiesConfiguration = new Validation.AdditionalLatticeGirderPropertiesConfiguration(() =>
            {
                return provider.GetService<IValidationService>().GetValidator<IPosition>().Validate(provider1.Model);
            });
            m_bindings.Add(LambdaBinding.BindOneWay<ILatticeGirderProperties>(() => provider1.Model.LatticeGirder.AdditionalLatticeGirderProperties,
                                                                              () => m_additionalLatticeGirderPropertiesConfiguration.Model));
            m_bindings.Add(LambdaBinding.BindOneWay<InputViewModel>(() => provider2.Input.LatticeGirder,
                                                                    () => m_additionalLatticeGirderPropertiesConfiguration.ViewModel));
            m_additionalLatticeGirderPropertiesConfiguration.ViewModel = provider2.Input.LatticeGirder;
        }
        /// <summary>
        /// Instantiates all validation targets
        /// </summary>
        /// <param name="provider">The service provider.</param>
        private void configureDistribution(IServiceProvider provider)
        {
            // The window and service are resolved once. The view model arguments below are
            // evaluated now and passed as instances, unlike the model paths, which are
            // expressions.
            var window = provider.GetService<MainWindow>();
            var service = provider.GetService<IValidationService>();
            // Each target maps a model path to a view model property. For example, a result for
            // position.Slab.Concrete is routed to the Slab input's ConcreteValue.
            m_distribution.AddTarget<SlabViewModel>(position => position.Slab.Concrete,
                                                    window.Input.Slab,
                                                    vm => vm.ConcreteValue);
            m_distribution.AddTarget<SlabViewModel>(position => position.Slab.ConcreteCover,
                                                    window.Input.Slab,
                                                    vm => vm.ConcreteCoverValue);
            m_distribution.AddTarget<SlabViewModel>(position => position.Slab.Height,
                                                    window.Input.Slab,
                                                    vm => vm.SlabHeightValue);
            // Joint roughness lives on the slab model but is mapped to the lattice girder input,
            // through the nested SurfaceRoughness.Content path.
            m_distribution.AddTarget<InputViewModel>(position => position.Slab.JointRoughness,
                                                     window.Input.LatticeGirder,
                                                     vm => vm.SurfaceRoughness.Content);
            m_distribution.AddTarget<SlabViewModel>(position => position.Slab.StaticHeight,
                                                    window.Input.Slab,
                                                    vm => vm.StaticHeightValue);

            m_distribution.AddTarget<InputViewModel>(position => position.LatticeGirder.AssemblingGirderDistance,
                                                     window.Input.LatticeGirder,
                                                     vm => vm.LatticeGirderDistanceValue);
            // The assembling and additional girder heights both target the LatticeGirder input,
            // but each feeds its own collection: LatticeGirderHeights and
            // AdditionalLatticeGirderHeights.
            m_distribution.AddTarget<InputViewModel>(position => position.LatticeGirder.AssemblingLatticeGirderProperties.Height,
                                                     window.Input.LatticeGirder,
                                                     vm => vm.LatticeGirderHeights);
            m_distribution.AddTarget<InputViewModel>(position => position.LatticeGirder.AdditionalLatticeGirderProperties.Height,
                                                     window.Input.LatticeGirder,
                                                     vm => vm.AdditionalLatticeGirderHeights);

            // This binding is created after every target above has been registered. It makes the
            // service's Result the source of the distribution's Result.
            m_bindings.Add(LambdaBinding.BindOneWay(() => service.Result, () => m_distribution.Result));
        }
        #endregion
    }
}
