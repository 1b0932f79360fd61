using FentaVan.WPF.Controls;
using System.ComponentModel;
using BrariTor.Project;

namespace BrariTor.Windows.ViewModels {
    public interface IInvalidPositionValueChanger {
        /// <summary>
        /// Analyzes the given position and corrects it to valid values if possible
        /// </summary>
        void AnalyzeAndCorrect(IPosition position);
    }

    public interface IValidationViewModel : IViewModel, INotifyPropertyChanged, INotifyDataErrorInfo {
        /// <summary>
        /// The event args name the property whose error list changes, so its errors can be added,
        /// removed or cleared on their own.
        /// </summary>
        void AddError(DataErrorsChangedEventArgs propertyArgs, object message);
        void RemoveError(DataErrorsChangedEventArgs propertyArgs, object message);
        void ClearError(DataErrorsChangedEventArgs propertyArgs);
    }

}
