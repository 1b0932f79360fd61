/*
 * Lets the user pick one answer to an options request. Setting OptionsRequest rebuilds Options
 * from the request's enabled options and preselects the current answer or, failing that, the first
 * option. OK writes the choice back as the answer. Both commands raise CloseRequested for the host
 * to act on, with true for OK and false for Cancel.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using System.Windows.Input;
using FentaVan.WPF.Controls;
using ProFi.Contracts;

namespace ProFi.Windows.ViewModels
{
    /// <summary>
    /// The options dialog of a reinforcement-ratio request: the request's enabled options (each shown by the
    /// text its ID names, else by the ID), the chosen one written back as the answer on OK; Cancel leaves the
    /// answer as it was.
    /// </summary>
    public class RhoOptionsRequestDialogViewModel : AbstractViewModel
    {
        private IOptionsRequest m_optionsRequest;
        private RhoOption m_selectedOption;

        public RhoOptionsRequestDialogViewModel()
        {
            OkCommand = new DelegateCommand(p =>
            {
                // Both fields are checked again because Execute can be called without consulting
                // CanExecute, and the request may still be null.
                if (m_optionsRequest != null && m_selectedOption != null)
                    m_optionsRequest.Answer = m_selectedOption.Option;
                CloseRequested?.Invoke(this, new CloseRequestedEventArgs(true));
            }, p => m_selectedOption != null);
            CancelCommand = new DelegateCommand(p => CloseRequested?.Invoke(this, new CloseRequestedEventArgs(false)));
        }

        public event EventHandler<CloseRequestedEventArgs> CloseRequested;

        public IOptionsRequest OptionsRequest
        {
            get { return m_optionsRequest; }
            set
            {
                m_optionsRequest = value;
                // A null request gives an empty list. Options with Enabled false are left out, so
                // a stored answer that is disabled cannot be matched below.
                Options = value?.Options.Where(o => o.Enabled).Select(o => new RhoOption(o)).ToList() ?? new List<RhoOption>();
                // The answer is matched by reference. For example, with options A (disabled), B
                // and C: answer C selects C, while answer A falls back to B, the first entry.
                SelectedOption = Options.FirstOrDefault(o => ReferenceEquals(o.Option, value?.Answer)) ?? Options.FirstOrDefault();
                // Options has a private setter that raises no notification, so the change is
                // announced here; SelectedOption already raised its own event in its setter.
                firePropertyChangedEvent(new PropertyChangedEventArgs(nameof(Options)));
            }
        }

        public IList<RhoOption> Options { get; private set; } = new List<RhoOption>();

        public RhoOption SelectedOption
        {
            get { return m_selectedOption; }
            set
            {
                m_selectedOption = value;
                firePropertyChangedEvent(new PropertyChangedEventArgs(nameof(SelectedOption)));
            }
        }

        public string Title => Ressource.RhoOptionsRequest.ReinforcementRatioOptions;

        public string Question => Ressource.RhoOptionsRequest.ShouldRatioBeAdjusted;

        public string Ok => Ressource.RhoOptionsRequest.OK;

        public string Cancel => Ressource.RhoOptionsRequest.Cancel;

        public ICommand OkCommand { get; }

        public ICommand CancelCommand { get; }

        /// <summary>One option of the request with its text.</summary>
        public class RhoOption
        {
            public RhoOption(IRequestOption option)
            {
                Option = option;
                // The option's ID doubles as the resource key; an ID without a resource text is
                // shown as the ID itself.
                Text = Ressource.RhoOptionsRequest.ResourceManager.GetString(option.ID, Ressource.RhoOptionsRequest.Culture) ?? option.ID;
            }

            public IRequestOption Option { get; }

            public string Text { get; }

            public override string ToString() => Text;
        }
    }
}
