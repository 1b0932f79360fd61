/*
 * Registers validators for project, slab, lattice girder, load area, position and position
 * provider in a child service container and hands them out by model type. It also starts a
 * background validation whose result is mirrored into Result. OnContainerLoadFinished must run
 * first, because GetValidator and CreateBackground both use the container it creates.
 */
using System;
using System.ComponentModel;
using System.ComponentModel.Design;
using FluentValidation;
using FluentValidation.Results;
using SellaVia.Common;
using BrariTor.Project;
using BrariTor.Validation.Background;
using BrariTor.Validation.Internal;
using EventExtensions = BrariTor.EventExtensions;

namespace BrariTor.Services
{
    internal class ValidationService : AbstractNotifyPropertyChanged, IValidationService
    {
        public string Name => GetType().FullName;
        /// <summary>
        /// Created once and reused for every Result change notification.
        /// </summary>
        private static readonly PropertyChangedEventArgs m_resultArgs = EventExtensions.CreatePropertyChangedArgs<IValidationService>(o => o.Result);

        private ValidationResult m_result;
        public ValidationResult Result
        {
            get { return m_result; }
            set
            {
                // Listeners are notified only when the new result differs by Equals, so assigning
                // the same instance again raises no event.
                if (!Equals(m_result, value))
                {
                    m_result = value;
                    firePropertyChangedEvent(m_resultArgs);
                }
            }
        }

        private IServiceContainer m_container;

        private Hardcodet.Util.Dependencies.LambdaBinding m_backgroundValidationResultBinding;

        public void OnContainerLoadFinished(IServiceProvider container)
        {
            // The child container wraps the given provider, so validators built here can resolve
            // these registrations as well as outer services such as PositionProvider.
            m_container = new ServiceContainer(container);
            m_container.AddService<IValidator<IProject>>((Container, type) => new ProjectValidator());
            m_container.AddService<IValidator<ISlab>>((Container, type) => new SlabValidator(Container));
            m_container.AddService<IValidator<ILatticeGirder>>((Container, type) => new LatticeGirderValidator(Container));
            m_container.AddService<IValidator<ILoadArea>>((Container, type) => new LoadAreaValidator(Container));
            m_container.AddService<IValidator<IPosition>>((Container, type) => new PositionValidator(Container));
            m_container.AddService<IValidator<PositionProvider>>((Container, type) => new PositionProviderValidator(Container));
        }

        public IValidator<T> GetValidator<T>()
        {
            return m_container.GetService<IValidator<T>>();
        }

        public void CreateBackground()
        {
            var PositionProvider = m_container.GetService<PositionProvider>();
            var background = new ValidationBackground(m_container);

            // Model flows one way from the position provider into the background, and the
            // background's Result flows one way into Result, which raises the change event above.
            background.ModelBinding = Hardcodet.Util.Dependencies.LambdaBinding.BindOneWay(() => PositionProvider.Model, () => background.Model);
            // Kept in a field so this service holds a reference to the result binding.
            m_backgroundValidationResultBinding = Hardcodet.Util.Dependencies.LambdaBinding.BindOneWay(() => background.Result, () => Result);

            m_container.AddService<IValidationBackground>(background);

            // Assigned directly after registration, so the background starts on the provider's
            // current model.
            background.Model = PositionProvider.Model;
        }

    }

    public class ValidationServiceFactory : IServiceFactory
    {
        public IService CreateService()
        {
            return new ValidationService();
        }

    }

}
