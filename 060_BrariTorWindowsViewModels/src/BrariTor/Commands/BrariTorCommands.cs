/*
 * Defines three application-wide routed UI commands for product key, registration and template,
 * each created once in the static constructor. Each command uses the same string as both text and
 * name and has BrariTorCommands as its owner type.
 */
using System.Windows.Input;

namespace BrariTor.Commands
{
    public class BrariTorCommands
    {
        /// <summary>
        /// The setter is private, so the instance stays fixed after static initialisation.
        /// </summary>
        public static RoutedUICommand ProductKeyCommand { get; private set; }

        public static RoutedUICommand RegistrationCommand { get; private set; }

        public static RoutedUICommand TemplateCommand { get; private set; }

        static BrariTorCommands()
        {
            ProductKeyCommand = new System.Windows.Input.RoutedUICommand("Productkey", "Productkey", typeof(BrariTorCommands));
            RegistrationCommand = new System.Windows.Input.RoutedUICommand("Registration", "Registration",
                typeof(BrariTorCommands));
            TemplateCommand = new System.Windows.Input.RoutedUICommand("Template", "Template",
                typeof(BrariTorCommands));
        }
    }
}
