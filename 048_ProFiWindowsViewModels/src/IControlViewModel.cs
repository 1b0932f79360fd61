using FentaVan.WPF.Controls;

namespace ProFi.Windows.ViewModels
{
    /// <summary>
    /// Defines a view model for an object that appears as a UI control.
    /// This extends the view model contract with design time properties.
    /// </summary>
    public interface IControlViewModel : IViewModel
    {
        #region Properties

        /// <summary>
        /// Gets or sets whether the control is visible.
        /// </summary>
        bool IsVisible { get; set; }

        /// <summary>
        /// Gest or sets whether the control is enabled.
        /// </summary>
        bool IsEnabled { get; set; }

        #endregion
    }
}
