using System.Globalization;
using System.Windows.Input;

namespace SellaVia.WPF.Controlls
{
    /// <summary>
    /// Switches the program's formatting and UI culture; listeners learn the new and the old culture.
    /// </summary>
    public interface ILanguageChangeCommand : ICommand
    {
        event LanguageChangeEventHandler Executed;

        CultureInfo CurrentCulture { get; }

        CultureInfo CurrentUICulture { get; }

        bool CanExecute(CultureInfo parameter);

        void Execute(CultureInfo parameter);
    }
}
