namespace ProFi.Windows.ViewModels.InfoArea.SpecificResults
{
    /// <summary>
    /// A design code's short results written into the info area's document.
    /// </summary>
    public interface ISpecificResults
    {
        void Refresh();
    }
}
