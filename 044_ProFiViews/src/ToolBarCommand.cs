using System;
using System.Windows.Input;

namespace ProFi.Views.Commands
{
    /// <summary>
    /// The command of a toolbar: each button binds it with its own parameter, and the command hands that parameter on
    /// to the view model it points at. Without a view model no button can run.
    /// </summary>
    public class ToolBarCommand : ICommand
    {
        private ICommandViewModel viewModel;

        public event EventHandler CanExecuteChanged;

        public ICommandViewModel ViewModel
        {
            get { return viewModel; }
            set
            {
                if (viewModel != null)
                {
                    viewModel.CanExecuteChanged -= viewModel_CanExecuteChanged;
                }
                viewModel = value;
                if (viewModel != null)
                {
                    viewModel.CanExecuteChanged += viewModel_CanExecuteChanged;
                }
                OnCanExecuteChanged();
            }
        }

        public bool CanExecute(object parameter)
        {
            return viewModel != null && viewModel.CanExecute(parameter);
        }

        public void Execute(object parameter)
        {
            if (viewModel != null)
            {
                viewModel.Execute(parameter);
            }
        }

        private void viewModel_CanExecuteChanged(object sender, EventArgs e)
        {
            OnCanExecuteChanged();
        }

        protected void OnCanExecuteChanged()
        {
            if (CanExecuteChanged != null)
            {
                CanExecuteChanged(this, EventArgs.Empty);
            }
        }
    }
}
