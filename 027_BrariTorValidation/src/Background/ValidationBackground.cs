using System;
using System.Collections.Generic;
using System.ComponentModel;
using FluentValidation;
using FluentValidation.Results;
using Hardcodet.Util.Dependencies;
using BrariTor.Project;

namespace BrariTor.Validation.Background
{
    /// <summary>
    /// Validates Model with the container's IValidator&lt;IPosition&gt; whenever the model is
    /// replaced or one of the inputs the slab and girder rules read changes.
    /// </summary>
    internal class ValidationBackground : AbstractNotifyPropertyChanged, IValidationBackground
    {
        private static readonly PropertyChangedEventArgs m_modelArgs = EventExtensions.CreatePropertyChangedArgs<ValidationBackground>(o => o.Model);
        private static readonly PropertyChangedEventArgs m_resultArgs = EventExtensions.CreatePropertyChangedArgs<ValidationBackground>(o => o.Result);

        private readonly IServiceProvider m_provider;
        private readonly List<BackgroundTrigger> m_triggers = new List<BackgroundTrigger>();
        private IPosition m_model;
        private ValidationResult m_result;

        public ValidationBackground(IServiceProvider provider)
        {
            m_provider = provider.ThrowIfNull(nameof(provider));
            // The triggers follow the chain from this object, so they also follow a new model.
            Watch(() => Model.Slab.ConcreteCover.Value);
            Watch(() => Model.Slab.Height.Value);
            Watch(() => Model.Slab.StaticHeight.Value);
            Watch(() => Model.Slab.IsFatigue);
            Watch(() => Model.LatticeGirder.IsBaseLatticeGirder);
            Watch(() => Model.LatticeGirder.AssemblingGirderDistance.Value);
            Watch(() => Model.LatticeGirder.AssemblingLatticeGirderProperties.Height.Value);
            Watch(() => Model.LatticeGirder.AdditionalLatticeGirderProperties.Height.Value);
        }

        /// <summary>
        /// Holds the binding that feeds Model, so it lives as long as the background.
        /// </summary>
        public LambdaBinding ModelBinding { get; set; }

        public IPosition Model
        {
            get { return m_model; }
            set
            {
                if (!ReferenceEquals(m_model, value))
                {
                    m_model = value;
                    firePropertyChangedEvent(m_modelArgs);
                    Validate();
                }
            }
        }

        public ValidationResult Result
        {
            get { return m_result; }
            private set
            {
                m_result = value;
                firePropertyChangedEvent(m_resultArgs);
            }
        }

        private void Watch(System.Linq.Expressions.Expression<Func<object>> member)
        {
            var trigger = new BackgroundTrigger(member);
            trigger.PropertyChanged += (sender, e) => Validate();
            m_triggers.Add(trigger);
        }

        private void Validate()
        {
            Result = m_model == null ? null : m_provider.GetService<IValidator<IPosition>>().Validate(m_model);
        }
    }
}
