/*
 * Exposes got-focus and lost-focus commands that turn their command parameter into a string and
 * pass it, with a null first argument, to the injected focus service's Focus or UnFocus call. In
 * the designer the constructor returns before anything is assigned, so the service and both
 * commands stay null there and the null check on the service is skipped.
 */
using System.ComponentModel;
using System.Windows;
using System.Windows.Input;
using FentaVan.Extensions;
using FentaVan.WPF.Controls;
using ProFi.Contracts;

namespace ProFi.Windows.ViewModels
{
    public class FocusProvider : IFocusableCommandProvider
    {
        private readonly IFocusService m_focusService;
        private readonly ICommand m_gotFocusCommand;
        private readonly ICommand m_lostFocusCommand;

        public FocusProvider(IFocusService focusService)
        {
            if (IsDesignMode)
            {
                return;
            }

            m_focusService = focusService.ThrowIfNull("focusService");

            m_gotFocusCommand = new DelegateCommand(executeGotFocus);
            m_lostFocusCommand = new DelegateCommand(executeLostFocus);
        }

        public ICommand GotFocusCommand
        {
            get { return m_gotFocusCommand; }
        }

        public ICommand LostFocusCommand
        {
            get { return m_lostFocusCommand; }
        }

        private bool IsDesignMode
        {
            get
            {
                DependencyPropertyDescriptor descriptor =
                    DependencyPropertyDescriptor.FromProperty(DesignerProperties.IsInDesignModeProperty, typeof (FrameworkElement));

                // Reads the default value of the designer's IsInDesignMode property as registered
                // for FrameworkElement, which the WPF designer sets to true.
                return (bool) descriptor.Metadata.DefaultValue;
            }
        }

        private void executeGotFocus(object parameter)
        {
            // The parameter must be non-null, since ToString is called on it before the virtual
            // string overload is reached.
            executeGotFocus(parameter.ToString());
        }

        protected virtual void executeGotFocus(string parameter)
        {
            m_focusService.Focus(null, parameter);
        }

        private void executeLostFocus(object parameter)
        {
            executeLostFocus(parameter.ToString());
        }

        protected virtual void executeLostFocus(string parameter)
        {
            m_focusService.UnFocus(null, parameter);
        }
    }
}
