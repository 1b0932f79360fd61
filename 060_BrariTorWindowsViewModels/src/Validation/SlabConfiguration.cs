/*
 * Shows validation failures for a slab on the slab view model's input fields. The constructor
 * registers handlers for concrete cover, height and static height on both the model and the view
 * model. It then maps each position path to the matching view-model value. Deploy clears all three
 * fields and then adds a message for each failure whose PropertyName is one of the mapped paths.
 */
using FluentValidation.Internal;
using System;
using System.Collections.Generic;
using System.Linq.Expressions;
using BrariTor.Project;

namespace BrariTor.Windows.ViewModels.Validation
{
    internal class SlabConfiguration : AbstractValidationConfiguration<ISlab, SlabViewModel>
    {
        private readonly Dictionary<String, Expression<Func<SlabViewModel, Object>>> m_mappingDictionary = new Dictionary<String, Expression<Func<SlabViewModel, Object>>>();

        public SlabConfiguration(Func<FluentValidation.Results.ValidationResult> validationCallback) :
            base(validationCallback)
        {
            RegisterHandler(s => s.ConcreteCover);
            RegisterHandler(s => s.Height);
            RegisterHandler(s => s.StaticHeight);

            RegisterHandler(vm => vm.ConcreteCoverValue);
            RegisterHandler(vm => vm.SlabHeightValue);
            RegisterHandler(vm => vm.StaticHeightValue);

            // Mapped keys become e.g. "Slab.ConcreteCover"; failures for any other slab property,
            // or under a different root, find no field.
            AddMapping(p => p.Slab.ConcreteCover, vm => vm.ConcreteCoverValue);
            AddMapping(p => p.Slab.Height, vm => vm.SlabHeightValue);
            AddMapping(p => p.Slab.StaticHeight, vm => vm.StaticHeightValue);
        }

        protected override void Deploy(FluentValidation.Results.ValidationResult result)
        {
            // Clearing all three first keeps messages from a previous result off fields that now
            // validate.
            ViewModel.ClearMessage(vm => vm.ConcreteCoverValue);
            ViewModel.ClearMessage(vm => vm.SlabHeightValue);
            ViewModel.ClearMessage(vm => vm.StaticHeightValue);

            foreach (FluentValidation.Results.ValidationFailure error in result.Errors)
                if (m_mappingDictionary.ContainsKey(error.PropertyName))
                    ViewModel.AddMessage(m_mappingDictionary[error.PropertyName], error);
        }

        /// <summary>
        /// Throws when the expression resolves to no member chain; mapping the same path twice
        /// throws from Dictionary.Add.
        /// </summary>
        private void AddMapping(Expression<Func<IPosition, Object>> vcExpression, Expression<Func<SlabViewModel, Object>> vmExpression)
        {
            PropertyChain chain = PropertyChain.FromExpression(vcExpression);

            if (chain.Count == 0)
                throw new ArgumentException("Problem beim Auflösen der ViewController-Expression", nameof(vcExpression));

            m_mappingDictionary.Add(chain.ToString(), vmExpression);
        }
    }
}
