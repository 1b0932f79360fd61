using System.Windows.Input;

namespace ProFi.Windows.Commands
{
    /// <summary>
    /// Static routed commands for the UI buttons. Each one uses its name as both display text and
    /// command name, with ProFiCommands as owner.
    /// </summary>
    public class ProFiCommands
    {
        /// <summary>
        /// RoutedUICommand for Button Template.
        /// </summary>
        public static RoutedUICommand TemplateCommand { get; private set; } = new RoutedUICommand("Template", "Template", typeof(ProFiCommands));

        /// <summary>
        /// RoutedUICommand for Button PartsList.
        /// </summary>
        public static RoutedUICommand PartsList { get; private set; } = new RoutedUICommand("PartsList", "PartsList", typeof(ProFiCommands));
        
        /// <summary>
        /// RoutedUICommand for Button PrintExport.
        /// </summary>
        public static RoutedUICommand PrintExport { get; private set; } = new RoutedUICommand("PrintExport", "PrintExport", typeof(ProFiCommands));
    }
}
