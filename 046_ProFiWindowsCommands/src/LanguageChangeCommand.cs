/*
 * Switches the application's culture through an injected culture provider and exposes this as a
 * command that takes a CultureInfo. Execute checks CanExecute, sets both cultures on the provider
 * and stores the culture name in the "Culture"/"CurrentCulture" setting. It then raises
 * CanExecuteChanged, and raises Executed with the thread culture read after the change and the
 * thread culture captured before it.
 */
using System;
using System.Globalization;
using System.Threading;
using System.Windows.Input;
using FentaVan.Extensions;
using SellaVia;
using SellaVia.WPF.Controlls;

namespace ProFi.Windows.Commands
{
    public class LanguageChangeCommand : ILanguageChangeCommand, ICommand
    {
        private readonly ICultureProvider m_cultureProvider;

        public event EventHandler CanExecuteChanged;

        public event LanguageChangeEventHandler Executed;

        public LanguageChangeCommand(ICultureProvider cultureProvider)
        {
            m_cultureProvider = cultureProvider.ThrowIfNull(nameof(cultureProvider));
        }

        public CultureInfo CurrentCulture => m_cultureProvider.CurrentCulture;

        public CultureInfo CurrentUICulture => m_cultureProvider.CurrentUICulture;

        public bool CanExecute(object parameter)
        {
            // A parameter that is not a CultureInfo becomes null, so CanExecute returns false and
            // Execute does nothing.
            return CanExecute(parameter as CultureInfo);
        }

        public void Execute(object parameter)
        {
            Execute(parameter as CultureInfo);
        }

        public bool CanExecute(CultureInfo parameter)
        {
            // True when the culture differs from either current culture; choosing the culture
            // already set for both returns false.
            return parameter != null && (!CurrentCulture.Equals(parameter) || !CurrentUICulture.Equals(parameter));
        }

        public void Execute(CultureInfo parameter)
        {
            if (CanExecute(parameter))
            {
                // The thread culture is captured before the provider changes and is passed to
                // Executed as the earlier value.
                var args = Thread.CurrentThread.CurrentCulture;

                m_cultureProvider.CurrentCulture = parameter;
                m_cultureProvider.CurrentUICulture = parameter;

                SellaVia.Setting.SetValue("Culture", "CurrentCulture", parameter.Name);

                // Raised after the change so that bound controls query again; the culture just
                // chosen now reports false.
                CanExecuteChanged?.Invoke(this, EventArgs.Empty);

                Executed?.Invoke(this, Thread.CurrentThread.CurrentCulture, args);

                SellaVia.Setting.SetValue("Culture", "CurrentCulture", parameter.Name);
            }
        }
    }
}
