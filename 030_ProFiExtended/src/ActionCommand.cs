/*
 * Wraps a delegate as a WPF ICommand. Whether it can run comes either from a settable Enabled flag
 * or, when a predicate is supplied, from that predicate, which is evaluated on every CanExecute
 * call. CanExecute stores the predicate result in the same flag that Enabled exposes. It raises
 * CanExecuteChanged only when that result flips, so bound controls refresh without any extra
 * notification. DisplayText raises PropertyChanged so a caption can be bound.
 */
using System;
using System.ComponentModel;
using System.Windows.Input;

namespace ProFi.Extended
{
    /// <summary>
    /// Kommando
    /// </summary>
    class ActionCommand : ICommand
    {
        public delegate bool CanExecuteDelegate(object parameter);

        private Action<object> action;

        private CanExecuteDelegate canExecute;

        bool enabled = true;
        string displayText = string.Empty;

        public event PropertyChangedEventHandler PropertyChanged;

        public ActionCommand(Action<object> action) : this(action, null)
        {

        }
        /// <summary>
        /// The predicate may be null. In that case CanExecute simply returns the Enabled flag,
        /// which starts true.
        /// </summary>
        public ActionCommand(Action<object> action, CanExecuteDelegate canExecute)
        {
            this.action = action;
            this.canExecute = canExecute;
        }

        public string DisplayText
        {
            get => displayText;
            set
            {
                if (displayText != value)
                {
                    displayText = value;

                    firePropertyChanged(nameof(DisplayText));
                }
            }
        }

        public bool Enabled
        {
            get => enabled;
            set
            {
                // Raises CanExecuteChanged on every assignment, even when the value is unchanged,
                // so bound controls query CanExecute again.
                enabled = value;

                if (CanExecuteChanged != null)
                    CanExecuteChanged(this, EventArgs.Empty);
            }
        }

        public bool CanExecute(object parameter)
        {
            if (canExecute != null)
            {
                // The predicate result overwrites enabled, so a later read of Enabled returns the
                // last evaluated result rather than the last assigned one.
                bool old = enabled;
                enabled = canExecute(parameter);

                if (old != enabled && CanExecuteChanged != null)
                    CanExecuteChanged(this, EventArgs.Empty);
            }

            return enabled;
        }

        public event EventHandler CanExecuteChanged;

        public void Execute(object parameter)
        {
            // A command built with a null action does nothing when executed.
            if (action != null)
                action(parameter);
        }

        protected void firePropertyChanged(string propertyName)
        {
            if (PropertyChanged != null)
                PropertyChanged(this, new PropertyChangedEventArgs(propertyName));
        }
    }
}
