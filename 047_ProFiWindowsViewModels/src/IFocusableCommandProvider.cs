using System.Windows.Input;

namespace ProFi.Windows.ViewModels
{
    /// <summary>
    /// Commands that an input element runs when it gets or loses the keyboard focus.
    /// </summary>
    public interface IFocusableCommandProvider
    {
        ICommand GotFocusCommand { get; }

        ICommand LostFocusCommand { get; }
    }
}
