using System.ComponentModel;

namespace ProFi.Windows.ViewModels
{
    /// <summary>
    /// Base of the dialog view models that follow a model: raises PropertyChanged by name and takes the model's
    /// own property changes in ModelPropertyChanged.
    /// </summary>
    public abstract class ViewModelBase : INotifyPropertyChanged
    {
        public event PropertyChangedEventHandler PropertyChanged;

        protected void OnPropertyChanged(string propertyName)
        {
            PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(propertyName));
        }

        public abstract void ModelPropertyChanged(object sender, PropertyChangedEventArgs e);
    }
}
