/*
 * Shows validation failures for a lattice girder's properties object on the input view model's
 * additional girder heights field. The constructor registers handlers with the base configuration
 * for the model's Height and the view model's AdditionalLatticeGirderHeights. It then maps the
 * full property path from the position root onto that view-model expression. Deploy clears the
 * field's old message and adds one for each failure whose PropertyName matches a mapped path; all
 * other failures are ignored.
 */
using FluentValidation.Internal;
using System;
using System.Collections.Generic;
using System.Linq.Expressions;
using BrariTor.Project;
using BrariTor.Windows.ViewModels.LatticeGirder;

namespace BrariTor.Windows.ViewModels.Validation
{
    internal class AdditionalLatticeGirderPropertiesConfiguration : AbstractValidationConfiguration<ILatticeGirderProperties, InputViewModel>
    {
        /// <summary>
        /// Keys are the dotted chain text of a position expression, e.g.
        /// "LatticeGirder.AdditionalLatticeGirderProperties.Height", which must equal a failure's
        /// PropertyName to match.
        /// </summary>
        private readonly Dictionary<String, Expression<Func<InputViewModel, Object>>> m_mappingDictionary = new Dictionary<String, Expression<Func<InputViewModel, Object>>>();

        public AdditionalLatticeGirderPropertiesConfiguration(Func<FluentValidation.Results.ValidationResult> validationCallback) :
            base(validationCallback)
        {
            RegisterHandler(p => p.Height);
            RegisterHandler(vm => vm.AdditionalLatticeGirderHeights);

            AddMapping(p => p.LatticeGirder.AdditionalLatticeGirderProperties.Height, vm => vm.AdditionalLatticeGirderHeights);
        }

        protected override void Deploy(FluentValidation.Results.ValidationResult result)
        {
            // Clearing first ensures that a field whose error is gone loses its stale message when
            // the new result has no failure for it.
            ViewModel.ClearMessage(vm => vm.AdditionalLatticeGirderHeights);

            foreach (FluentValidation.Results.ValidationFailure error in result.Errors)
                if (m_mappingDictionary.ContainsKey(error.PropertyName))
                    ViewModel.AddMessage(m_mappingDictionary[error.PropertyName], error);
        }

        /// <summary>
        /// Throws if the expression yields no member chain; a second mapping for the same path
        /// throws from Dictionary.Add.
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
