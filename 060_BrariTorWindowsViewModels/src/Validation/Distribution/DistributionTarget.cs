/*
 * Pairs a view model with the property name on it that should receive a mapped validation failure.
 */
using System;

namespace BrariTor.Windows.ViewModels.Validation.Distribution
{
    internal sealed class DistributionTarget
    {
        public DistributionTarget()
        { }

        public IValidationViewModel ViewModel { get; set; }

        public String PropertyName { get; set; }
    }
}
