using System.Windows.Input;

namespace ProFi.Windows.ViewModels
{
    /// <summary>
    /// The commands of the 2D drawing's toolbar that the main window hands over once it has loaded.
    /// </summary>
    public static class ToolBarCommands
    {
        public static ICommand NewPosition { get; set; }
    }
}
