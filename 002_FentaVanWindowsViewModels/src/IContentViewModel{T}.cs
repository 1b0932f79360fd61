namespace FentaVan.Windows.ViewModels
{
    /// <summary>
    /// 内容控件视口模型开发设计接口
    /// </summary>
    /// <typeparam name="T">内容类型</typeparam>
    public interface IContentViewModel<T> : IContentViewModel
    {
        /// <summary>
        /// 获取内容对象
        /// </summary>
        new T Content
        {
            // Hides the untyped Content; callers through the base interface still see the object
            // version, so both should return the same instance.
            get;
        }
    }
}
