/*
 * Contract for creating a detail dialog Window, or creating one for a button and view model.
 */
using System.Windows;
using System.Windows.Controls;

namespace ProFi.Windows.ViewModels
{
    public interface IDetailDialogWindowFactory
    {
        Window CreateNewDetailDialog();

        void CreateNewDetailDialogAndShow(Button button, object viewModel);
    }
}
