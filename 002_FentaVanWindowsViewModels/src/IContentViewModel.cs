/*
 * Defines an untyped content view model that also supports property-change notification.
 */
namespace FentaVan.Windows.ViewModels
{
    using System.ComponentModel;

    /// <summary>
    /// 内容控件视口模型接口
    /// </summary>
    public interface IContentViewModel : WPF.Controls.IViewModel, INotifyPropertyChanged
    {
        /// <summary>
        /// 获取内容对象
        /// </summary>
        object Content
        {
            // Read-only here; IContentViewModel<T> hides this with a typed Content.
            get;
        }
    }
}
