/*
 * Routes a FluentValidation result to view models that show errors. AddTarget stores a mapping
 * from a position property path to a view model and one of its property names. Distribute first
 * clears the existing errors on every mapped view model that has errors. It then adds each failure
 * whose PropertyName has a mapping to that target. Setting Result triggers this automatically when
 * the value changes.
 */
using FluentValidation.Results;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using System.Linq.Expressions;
using FluentValidation.Internal;
using BrariTor.Project;

namespace BrariTor.Windows.ViewModels.Validation.Distribution
{
    internal sealed class ValidationDistribution
    {
        /// <summary>
        /// Keyed by the position path text, e.g. "Slab.Height"; several keys may point to the same
        /// view model.
        /// </summary>
        private readonly Dictionary<String, DistributionTarget> m_mappings;
        private ValidationResult m_result;

        public ValidationDistribution()
        {
            m_mappings = new Dictionary<String, DistributionTarget>();
        }

        public ValidationResult Result
        {
            get => m_result;
            set
            {
                // Object.Equals decides whether anything happens, so assigning an equal result
                // again does not redistribute; call Distribute() for that. Assigning null stores
                // null and distributes nothing.
                if (!Object.Equals(m_result, value))
                {
                    m_result = value;
                    Distribute();
                }
            }
        }

        [Obsolete]
        public void AddTarget<ViewModel>(Expression<Func<IPosition, Object>> vcExpression, ViewModel vm, Expression<Func<ViewModel, Object>> vmExpression) where ViewModel : IValidationViewModel
        {
            PropertyChain vcChain = PropertyChain.FromExpression(vcExpression);

            if (vcChain.Count == 0)
                throw new ArgumentException("Problem beim Auflösen der ViewController-Expression", nameof(vcExpression));

            PropertyChain vmChain = PropertyChain.FromExpression(vmExpression);

            if (vmChain.Count == 0)
                throw new ArgumentException("Problem beim Auflösen der ViewModel-Expression", nameof(vmExpression));

            m_mappings.Add(vcChain.ToString(), new DistributionTarget()
            {
                ViewModel = vm,
                PropertyName = vmChain.ToString()
            });
        }

        public void Distribute()
        {
            if (m_result != null)
                Distribute(m_result);
        }

        /// <summary>
        /// Clear-then-add order matters: without the clearing pass, errors from an earlier result
        /// would stay visible next to the new ones.
        /// </summary>
        public void Distribute(ValidationResult result)
        {
            result.ThrowIfNull(nameof(result));

            // Runs in parallel through PLINQ, so ClearError can be called from worker threads.
            // Each stored failure's PropertyName is looked up as a mapping key to find the
            // view-model property to clear.
            m_mappings.Values
                .AsParallel()
                .Select(t => t.ViewModel)
                .Where(vm => vm.HasErrors)
                .Distinct()
                .ForAll(vm => vm.GetErrors(String.Empty)
                    .Cast<ValidationFailure>()
                    .Select(f => f.PropertyName)
                    .ToList()
                    .ConvertAll(p => new DataErrorsChangedEventArgs(m_mappings[p].PropertyName))
                    .ForEach(vm.ClearError)
                    );
                
            result.Errors
                .ToList()
                .ForEach(n => Distribute(n));
        }

        public void Distribute(ValidationFailure failure)
        {
            failure.ThrowIfNull(nameof(failure));

            // Failures with no mapping are skipped without error, but a mapping whose ViewModel is
            // null throws.
            if (m_mappings.TryGetValue(failure.PropertyName, out DistributionTarget target))
            {
                if (target.ViewModel == null)
                    throw new ArgumentNullException("target.ViewModel");

                target.ViewModel.AddError(new DataErrorsChangedEventArgs(target.PropertyName), failure);
            }
        }
    }
}
