using System.ComponentModel;

namespace FentaVan.WPF.Controls
{
    /// <summary>
    /// Base of the view models: announces its property changes.
    /// </summary>
    public abstract class AbstractViewModel : IViewModel, INotifyPropertyChanged
    {
        public event PropertyChangedEventHandler PropertyChanged;

        protected void firePropertyChangedEvent(PropertyChangedEventArgs args)
        {
            PropertyChanged?.Invoke(this, args);
        }
    }
}
