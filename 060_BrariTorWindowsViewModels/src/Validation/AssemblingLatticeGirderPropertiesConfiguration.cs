/*
 * Validates the lattice girder height. Changes to the model's Height and the view-model's
 * LatticeGirderHeights both trigger validation. Deploy clears the messages on
 * LatticeGirderHeights, then re-adds each error whose property path was mapped to a view-model
 * member.
 */
using FluentValidation;
using FluentValidation.Internal;
using FluentValidation.Results;

using System;
using System.Collections.Generic;
using System.Linq.Expressions;

using BrariTor.Project;
using BrariTor.Windows.ViewModels.LatticeGirder;

namespace BrariTor.Windows.ViewModels.Validation
{
    internal class AssemblingLatticeGirderPropertiesConfiguration : AbstractValidationConfiguration<ILatticeGirderProperties, InputViewModel>
    {
        /// <summary>
        /// Keys are FluentValidation property chain strings, compared with each failure's
        /// PropertyName.
        /// </summary>
        private readonly Dictionary<string, Expression<Func<InputViewModel, object>>> m_mappingDictionary = new Dictionary<string, Expression<Func<InputViewModel, object>>>();

        public AssemblingLatticeGirderPropertiesConfiguration(Func<ValidationResult> validationCallback) : base(validationCallback)
        {
            RegisterHandler(p => p.Height);
            RegisterHandler(vm => vm.LatticeGirderHeights);

            // The key is the chain text, e.g.
            // "LatticeGirder.AssemblingLatticeGirderProperties.Height".
            AddMapping(p => p.LatticeGirder.AssemblingLatticeGirderProperties.Height, vm => vm.LatticeGirderHeights);
        }

        protected override void Deploy(ValidationResult result)
        {
            // Clearing first removes messages for errors that are now fixed. Errors with unmapped
            // paths are dropped.
            ViewModel.ClearMessage(vm => vm.LatticeGirderHeights);

            foreach (var error in result.Errors)
            {
                if (m_mappingDictionary.ContainsKey(error.PropertyName))
                {
                    ViewModel.AddMessage(m_mappingDictionary[error.PropertyName], error);
                }
            }
        }
        private void AddMapping(Expression<Func<IPosition, object>> vcExpression, Expression<Func<InputViewModel, object>> vmExpression)
        {
            var vcPC = PropertyChain.FromExpression(vcExpression);
            // Count is 0 when the expression yields no member chain; Dictionary.Add throws if the
            // same key is mapped twice.
            if (vcPC.Count == 0) throw new ArgumentException("Problem beim Auflösen der ViewController-Expression", nameof(vcExpression));
            m_mappingDictionary.Add(vcPC.ToString(), vmExpression);
        }
    }
}
