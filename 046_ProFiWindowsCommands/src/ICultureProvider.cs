/*
 * Exposes settable current and UI cultures with property change notification.
 */
using System.ComponentModel;
using System.Globalization;

namespace ProFi.Windows.Commands
{
    public interface ICultureProvider : INotifyPropertyChanged
    {
        CultureInfo CurrentCulture { get; set; }
        CultureInfo CurrentUICulture { get; set; }
    }
}
