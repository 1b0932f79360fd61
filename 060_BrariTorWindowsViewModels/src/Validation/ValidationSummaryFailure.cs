/*
 * Wraps one validation failure for display. It keeps the failure's custom state when that
 * implements IValidationState. The property path is turned into a readable name once, at
 * construction, and the error message is copied from the failure.
 */
using System;
using FluentValidation.Results;
using BrariTor.Validation;
using FentaVan.WPF.Controls;

namespace BrariTor.Windows.ViewModels.Validation
{
    public class ValidationSummaryFailure : AbstractViewModel
    {
        private readonly IValidationState m_state;
        private readonly String m_propertyName;
        private readonly String m_message;

        public ValidationSummaryFailure(ValidationFailure failure)
        {
            failure.ThrowIfNull(nameof(failure));

            // Any other kind of custom state, or none, leaves State null, which ShouldShow treats
            // as not being an error.
            if (failure.CustomState != null && typeof(IValidationState).IsAssignableFrom(failure.CustomState.GetType()))
                m_state = failure.CustomState as IValidationState;

            m_propertyName = ValidationPropertyDisplayTransformer.ResolvePropertyName(failure.PropertyName);
            m_message = failure.ErrorMessage;
        }

        public IValidationState State => m_state;

        public String PropertyName => m_propertyName;

        public String Message => m_message;
    }
}
