using FentaVan.Extensions;
using System.Windows.Input;

namespace ProFi.Windows.Commands
{
	/// <summary>
	/// Adapts an SellaVia command to the WPF ICommand. Parameters pass through unchanged, and
	/// CanExecuteChanged handlers attach directly to the inner command.
	/// </summary>
	public class UiWrapperCommand : ICommand
	{
		private readonly SellaVia.Common.ICommand m_internalCommand;

		public event System.EventHandler CanExecuteChanged
		{
			add
			{
				m_internalCommand.CanExecuteChanged += value;
			}
			remove
			{
				m_internalCommand.CanExecuteChanged -= value;
			}
		}

		public UiWrapperCommand(SellaVia.Common.ICommand command)
		{
			m_internalCommand = command.ThrowIfNull(nameof(command));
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
