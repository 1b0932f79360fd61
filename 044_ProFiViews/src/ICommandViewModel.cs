using System;

namespace ProFi.Views.Commands
{
    /// <summary>
    /// A view model that carries out the commands of a toolbar: the toolbar's command asks it whether a command
    /// parameter can run and hands the parameter on to it.
    /// </summary>
    public interface ICommandViewModel
    {
        event EventHandler CanExecuteChanged;

        bool CanExecute(object parameter);

        void Execute(object parameter);
    }
}
