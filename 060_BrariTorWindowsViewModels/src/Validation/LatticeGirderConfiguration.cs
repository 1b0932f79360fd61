/*
 * Shows validation failures for a lattice girder on the input view model's two height lists.
 * Handlers are registered for the assembling and additional properties' heights on the model. On
 * the view model they are registered for the current item of each heights collection view. Two
 * mappings link the position paths of those heights to the LatticeGirderHeights and
 * AdditionalLatticeGirderHeights fields. Deploy clears both fields and then adds a message for
 * each failure whose PropertyName equals a mapped path.
 */
using FluentValidation.Internal;
using System;
using System.Collections.Generic;
using System.Linq.Expressions;
using BrariTor.Project;
using BrariTor.Windows.ViewModels.LatticeGirder;

namespace BrariTor.Windows.ViewModels.Validation
{
    internal class LatticeGirderConfiguration : AbstractValidationConfiguration<BrariTor.Project.ILatticeGirder, BrariTor.Windows.ViewModels.LatticeGirder.InputViewModel>
    {
        private readonly Dictionary<String, Expression<Func<InputViewModel, Object>>> m_mappingDictionary;

        public LatticeGirderConfiguration(Func<FluentValidation.Results.ValidationResult> validationCallback) :
            base(validationCallback)
        {
            m_mappingDictionary = new Dictionary<String, Expression<Func<InputViewModel, Object>>>();

            RegisterHandler(s => s.AssemblingLatticeGirderProperties.Height);
            RegisterHandler(s => s.AdditionalLatticeGirderProperties.Height);
            // The `as` cast yields null when the view's current item is not an
            // ILatticeGirderProperties, for example when nothing is selected.
            RegisterHandler(vm => vm.LatticeGirderHeights.View.CurrentItem as BrariTor.Project.ILatticeGirderProperties);
            RegisterHandler(vm => vm.AdditionalLatticeGirderHeights.View.CurrentItem as BrariTor.Project.ILatticeGirderProperties);

            // The path starts at the position root, so the key is
            // "LatticeGirder.AssemblingLatticeGirderProperties.Height"; a failure reported under
            // only "Height" would not match.
            AddMapping(p => p.LatticeGirder.AssemblingLatticeGirderProperties.Height, vm => vm.LatticeGirderHeights);
            AddMapping(p => p.LatticeGirder.AdditionalLatticeGirderProperties.Height, vm => vm.AdditionalLatticeGirderHeights);
        }

        protected override void Deploy(FluentValidation.Results.ValidationResult result)
        {
            // Both fields are cleared on every Deploy, so fixing one height removes its message
            // even when the result has no failures at all.
            ViewModel.ClearMessage(vm => vm.LatticeGirderHeights);
            ViewModel.ClearMessage(vm => vm.AdditionalLatticeGirderHeights);

            foreach (FluentValidation.Results.ValidationFailure error in result.Errors)
                if (m_mappingDictionary.ContainsKey(error.PropertyName))
                    ViewModel.AddMessage(m_mappingDictionary[error.PropertyName], error);
        }

        /// <summary>
        /// Throws on an expression with no member chain and, through Dictionary.Add, on a path that
        /// is mapped twice.
        /// </summary>
        private void AddMapping(Expression<Func<IPosition, Object>> vcExpression, Expression<Func<InputViewModel, Object>> vmExpression)
        {
            PropertyChain chain = PropertyChain.FromExpression(vcExpression);

            if (chain.Count == 0)
                throw new ArgumentException("Problem beim Auflösen der ViewController-Expression", nameof(vcExpression));

            m_mappingDictionary.Add(chain.ToString(), vmExpression);
        }
    }
}
