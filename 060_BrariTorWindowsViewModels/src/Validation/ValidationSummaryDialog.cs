/*
 * Builds a summary from a validation result and shows it in a modal window. ShouldShow tells
 * callers whether any failure carries an error state. ShowDialog takes the owner window from the
 * service provider, copies its resources and icon, and binds the window's content to the summary.
 * It then returns the result of WPF's ShowDialog.
 */
using FentaVan.WPF.Controls;
using System;
using System.Linq;
using System.Windows;
using FluentValidation.Results;
using SellaVia.Design;
using BrariTor.Validation;

namespace BrariTor.Windows.ViewModels.Validation
{
    public class ValidationSummaryDialog : AbstractViewModel
    {
        private readonly ValidationSummary m_summary;
        private readonly IServiceProvider m_provider;

        public ValidationSummaryDialog(ValidationResult result, IServiceProvider provider)
        {
            m_summary = new ValidationSummary(result);
            m_provider = provider.ThrowIfNull(nameof(provider));
        }

        public Boolean ShouldShow()
        {
            // Failures with no IValidationState, or with any state other than Error, do not make
            // the dialog worth showing.
            return m_summary.Failures.Any(f => f.State?.State == BrariTor.Validation.EValidationStatus.Error);
        }

        public Boolean? ShowDialog()
        {
            // The owner's Resources and Icon are read below, so the provider must supply a window
            // here.
            Window owner = m_provider.GetService<Window>();
            Window window = new Window()
            {
                Owner = owner,
                DataContext = m_summary,
                Resources = { MergedDictionaries = { owner.Resources } },
                SizeToContent = SizeToContent.Width,
                Height = 350.0,
                Icon = owner.Icon,
                ShowInTaskbar = false,
                Title = "Validierungsnachrichten",
                WindowStartupLocation = WindowStartupLocation.CenterOwner
            };

            // Binding Content to "." makes the summary (the DataContext) the content, so a data
            // template from the merged resources renders it.
            window.SetBinding(System.Windows.Controls.ContentControl.ContentProperty, ".");

            return window.ShowDialog();
        }
    }
}
