/*
 * Builds the validation summary dialog. The messages of a validation service are sorted by
 * property name, and each becomes a display row whose property, dependency and text are translated
 * into user-facing names through the provider's variable names. The dialog decides whether
 * anything is worth showing, and when shown it opens a modal window owned by the main window, with
 * the summary as its data. The summary's Continue command is set at show time, so it closes that
 * particular window with a true result.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Linq;
using System.Windows;
using System.Windows.Input;
using FentaVan.Extensions;
using FentaVan.Formula;
using FentaVan.WPF.Controls;
using ProFi.Contracts;

namespace ProFi.Windows.ViewModels.Validation
{
    internal class ValidationSummaryDialog : AbstractControlViewModel, IValidationSummaryDialog
    {
        private readonly ValidationSummary m_summary;
        private readonly IServiceProvider m_provider;

        public ValidationSummaryDialog(IValidationService result, IServiceProvider provider)
        {
            m_summary = new ValidationSummary(result, provider);
            m_provider = provider.ThrowIfNull("provider");
        }

        public bool ShouldShow()
        {
            // Only errors and warnings count: messages of other types alone, or no messages at
            // all, give false.
            return m_summary.Failures.Any(f => f.State == EValidationType.ERROR || f.State == EValidationType.WARNING);
        }

        public bool? ShowDialog()
        {
            // The provider must return the main Window, whose owner role, resources and icon the
            // dialog reuses.
            var winMain = m_provider.GetService<Window>();
            var validationWindow = new Window();
            validationWindow.Owner = winMain;
            ValidationSummary viewModel = m_summary;
            // Reassigned on each call, so the command closes the window being shown now. Setting
            // DialogResult to true closes it and makes ShowDialog return true, while closing it
            // any other way returns false.
            viewModel.ContinueCommand = new DelegateCommand((object p) =>
                validationWindow.DialogResult = true);
            validationWindow.Resources.MergedDictionaries.Add(winMain.Resources);
            // Binding Content to '.' makes the summary itself the window content, and the merged
            // main-window resources become resolvable inside this window too.
            validationWindow.SetBinding(Window.ContentProperty, ".");
            validationWindow.DataContext = viewModel;
            validationWindow.SizeToContent = SizeToContent.Width;
            validationWindow.Height = 350;
            validationWindow.Icon = winMain.Icon;
            validationWindow.ShowInTaskbar = false;
            validationWindow.Title = Ressource.GeneralRessource.ValidationMessages;
            validationWindow.WindowStartupLocation = WindowStartupLocation.CenterOwner;
            return validationWindow.ShowDialog();
        }
    }

    public class ValidationSummary : AbstractControlViewModel
    {
        private readonly ObservableCollection<ValidationSummaryFailure> m_failures;

        public ValidationSummary(IValidationService result, IServiceProvider provider)
        {
            result.ThrowIfNull<IValidationService>("result");

            // Sorting uses the property name strings in default order. Each message is converted
            // once here, so later changes in the service do not reach this list.
            IEnumerable<ValidationSummaryFailure> failures = result.Messages
                .OrderBy(failure => failure.PropertyName)
                .Select(failure => new ValidationSummaryFailure(failure, provider));

            m_failures = new ObservableCollection<ValidationSummaryFailure>(failures);
        }

        public ICommand ContinueCommand
        {
            get;
            internal set;
        }

        public string Cancel
        {
            get { return Ressource.RhoOptionsRequest.Cancel; }
        }

        public string Type
        {
            get { return Properties.Resources.Type; }
        }

        public string PropertyName
        {
            get { return Properties.Resources.Property; }
        }

        public string DependencyProperty
        {
            get { return Properties.Resources.DependsOn; }
        }

        public string Message
        {
            get { return Properties.Resources.Message; }
        }

        public string Continue
        {
            get { return Ressource.GeneralRessource.Continue + " >"; }
        }

        public ObservableCollection<ValidationSummaryFailure> Failures
        {
            get { return m_failures; }
        }

        public Visibility Visibility
        {
            get
            {
                // Visible unless at least one failure is an error; for example, a list of warnings
                // alone gives Visible, and one error among them gives Collapsed.
                if (!m_failures.Any(n => n.State == EValidationType.ERROR))
                {
                    return Visibility.Visible;
                }
                else
                {
                    return Visibility.Collapsed;
                }
            }
        }
    }

    public class ValidationSummaryFailure : AbstractControlViewModel
    {
        private readonly EValidationType m_state;
        private readonly FentaVan.Formula.IOperand m_property;
        private readonly string m_message;
        private readonly FentaVan.Formula.IOperand m_dependencyProperty;

        public ValidationSummaryFailure(IValidationMessage failure, IServiceProvider provider)
        {
            failure.ThrowIfNull<IValidationMessage>("failure");
            provider.ThrowIfNull<IServiceProvider>("provider");

            m_state = failure.Type;
            // GetOperand falls back to a plain name operand, so Property and DependencyProperty
            // are never null. The message text has its known variable names replaced by their
            // display names.
            m_property = ValidationDisplayTransformer.GetOperand(failure.PropertyName, provider);
            m_message = ValidationDisplayTransformer.ParseString(failure.Text, provider);
            m_dependencyProperty = ValidationDisplayTransformer.GetOperand(failure.DepencyProperty, provider);
        }

        public EValidationType State
        {
            get { return m_state; }
        }

        public IOperand Property
        {
            get { return m_property; }
        }

        public string Message
        {
            get { return m_message; }
        }

        public IOperand DependencyProperty
        {
            get { return m_dependencyProperty; }
        }
    }
}
