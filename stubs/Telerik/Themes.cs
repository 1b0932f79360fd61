// Stands in for the themes of the Telerik WPF suite: the application theme is kept, the controls keep the
// plain WPF look.
namespace Telerik.Windows.Controls
{
    /// <summary>A look of the Telerik controls.</summary>
    public class Theme
    {
    }

    /// <summary>The silver Office look.</summary>
    public class Office_SilverTheme : Theme
    {
    }

    /// <summary>Holds the theme of the whole application.</summary>
    public static class StyleManager
    {
        public static Theme ApplicationTheme { get; set; }
    }
}
