using System.Windows;
using System.Windows.Controls;

using BrariTor.Windows.ViewModels.Dialog;
using BrariTor.Windows.Views;

namespace BrariTor.Windows.Services
{
    /// <summary>
    /// Opens detail input, such as the company details, in a dialog over the window of the button
    /// that asks for it.
    /// </summary>
    internal sealed class DetailDialogWindowFactory : IDetailDialogWindowFactory
    {
        public Window CreateNewDetailDialog()
        {
            return new DialogWindow();
        }

        public void CreateNewDetailDialogAndShow(Button button, object viewModel)
        {
            var window = CreateNewDetailDialog();
            window.Owner = button == null ? null : Window.GetWindow(button);
            window.DataContext = viewModel;
            window.ShowDialog();
        }
    }
}
