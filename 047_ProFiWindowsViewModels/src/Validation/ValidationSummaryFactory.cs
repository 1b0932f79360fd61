/*
 * Builds a validation summary dialog from the provider's validation service and passes the same
 * provider on for name lookups and the owner window.
 */
using System;
using System.Windows;
using FentaVan.Extensions;
using ProFi.Contracts;

namespace ProFi.Windows.ViewModels.Validation
{
    public class ValidationSummaryFactory : IValidationSummaryFactory
    {
        public IValidationSummaryDialog CreateDialog(IServiceProvider provider)
        {
            return new ValidationSummaryDialog(provider.GetService<IValidationService>(), provider);
        }
    }
}
