/*
 * Declares a focus-change callback taking the sender by reference and a property name.
 */
namespace ProFi.Windows.ViewModels
{
    public delegate void FocusChangedEventHandler(ref object sender, string propertyName);
}
