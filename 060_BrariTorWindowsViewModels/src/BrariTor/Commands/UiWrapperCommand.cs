using System;
using System.Windows.Input;
using SellaVia.Common;

namespace BrariTor.Commands
{
    /// <summary>
    /// Adapts an SellaVia command to the WPF ICommand interface so it can be bound in XAML; all
    /// members forward to the wrapped command.
    /// </summary>
    public class UiWrapperCommand : System.Windows.Input.ICommand
    {
        private readonly SellaVia.Common.ICommand m_internalCommand;

        public UiWrapperCommand(SellaVia.Common.ICommand command)
        {
            // Rejects null at construction so the forwarding members never need a null check.
            m_internalCommand = command.ThrowIfNull(nameof(command));
        }

        public event EventHandler CanExecuteChanged
        {
            add { m_internalCommand.CanExecuteChanged += value; }
            remove { m_internalCommand.CanExecuteChanged -= value; }
        }

        public bool CanExecute(object parameter)
        {
            return m_internalCommand.CanExecute(parameter);
        }

        public void Execute(object parameter)
        {
            m_internalCommand.Execute(parameter);
        }
    }
}
