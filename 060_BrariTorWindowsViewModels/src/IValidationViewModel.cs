/*
 * Contract for view models that report per-property validation errors through
 * INotifyDataErrorInfo, with methods to add, remove or clear a property's error messages.
 */
using System.ComponentModel;

using FentaVan.WPF.Controls;

namespace BrariTor.Windows.ViewModels
{
    public interface IValidationViewModel : IViewModel, INotifyPropertyChanged,INotifyDataErrorInfo
    {
        void AddError(DataErrorsChangedEventArgs propertyArgs, object message);

        void RemoveError(DataErrorsChangedEventArgs propertyArgs, object message);

        void ClearError(DataErrorsChangedEventArgs propertyArgs);
    }
}
