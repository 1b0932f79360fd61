/*
 * Factory contract that builds a validation summary dialog from a service provider. The dialog
 * offers ShouldShow and ShowDialog.
 */
using System;

namespace ProFi.Windows.ViewModels
{
    public interface IValidationSummaryFactory
    {
        IValidationSummaryDialog CreateDialog(IServiceProvider provider);
    }

    public interface IValidationSummaryDialog
    {
        bool ShouldShow();

        bool? ShowDialog();
    }
}
