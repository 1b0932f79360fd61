/*
 * Base view model that raises PropertyChanged for subclasses through a protected helper.
 */
namespace FentaVan.Windows.ViewModels
{
    public abstract class AbstractViewModel : IViewModel, System.ComponentModel.INotifyPropertyChanged
    {
        public event System.ComponentModel.PropertyChangedEventHandler PropertyChanged;

        public AbstractViewModel()
        {

        }

        protected void firePropertyChangedEvent(System.ComponentModel.PropertyChangedEventArgs args)
        {
            // Copying to a local keeps a concurrent unsubscribe from nulling the delegate between
            // the check and the call.
            System.ComponentModel.PropertyChangedEventHandler handler = this.PropertyChanged;
            if (handler != null)
                handler(this, args);
        }

    }
}
