/*
 * Defines a control view model contract with enabled and visible flags, alongside property-change
 * notification.
 */
namespace FentaVan.Windows.ViewModels
{
    using System.ComponentModel;

    /// <summary>
    /// 控件视口模型接口
    /// </summary>
    public interface IControlViewModel : WPF.Controls.IViewModel, INotifyPropertyChanged
    {
        /// <summary>
        /// 获取或设置是否可用
        /// </summary>
        bool IsEnabled
        {
            get;
            // Settable, so callers can change the flag as well as read it.
            set;
        }

        /// <summary>
        /// 获取或设置是否可见
        /// </summary>
        bool IsVisible
        {
            get;
            set;
        }
    }
}
