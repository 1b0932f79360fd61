using System.Windows.Controls;

namespace BrariTor.Windows.ViewModels.Dialog
{
    /// <summary>
    /// Represents a factory controlling creation of <see cref="System.Windows.Window"/> implementing <see cref="IDetailDialog"/>.
    /// </summary>
    public interface IDetailDialogWindowFactory
    {
        /// <summary>
        /// Executes the factory.
        /// </summary>
        /// <returns></returns>
        System.Windows.Window CreateNewDetailDialog();
        /// <summary>
        /// Intantiates and executes a new instance of a <see cref="System.Windows.Window"/> implementing <see cref="IDetailDialog"/> setting the 
        /// data context with the given <paramref name="viewModel"/>.
        /// </summary>
        /// <param name="button">The button.</param>
        /// <param name="viewModel">The view model.</param>
        void CreateNewDetailDialogAndShow(Button button, object viewModel);
    }
}
