namespace FentaVan.WPF.Controls
{
    /// <summary>
    /// Marks the objects that serve a view as its data context.
    /// </summary>
    public interface IViewModel
    {
    }
}
