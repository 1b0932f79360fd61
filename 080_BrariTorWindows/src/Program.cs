/*
 * Builds and runs BrariTor's WPF shell from the IMain entry point. User settings are loaded from a
 * file in the user data folder, and the shared service container receives the shell's own
 * services. The main window and its view model are created and registered before the controllers,
 * command bindings and plug-ins, which are all handed the same container. Run blocks until the
 * application shuts down, and only then are the settings saved.
 */
using System;
using System.ComponentModel.Design;
using System.IO;
using System.Windows;
using System.Windows.Input;

using FentaVan.IO;
using SellaVia.Common;
using SellaVia.Kernel;

using BrariTor.Commands;
using BrariTor.Services;
using BrariTor.Windows.Services;
using BrariTor.Windows.Views;
using BrariTor.Windows.ViewModels;
using BrariTor.Windows.ViewModels.Controllers;
using BrariTor.Windows.ViewModels.Dialog;
using BrariTor.Windows.ViewModels.License;
using BrariTor.Windows.ViewModels.Template;

namespace BrariTor.Windows
{
    /// <summary>
    /// BrariTor's application, started by BrariTor.exe through the kernel: loads the user's
    /// settings, builds the services from BrariTor.exe.config, adds the shell's own services,
    /// creates the main window with its view model, commands, bindings and validation, activates
    /// the plug-ins and runs until the main window closes.
    /// </summary>
    public class Program : Application, IMain
    {
        /// <summary>
        /// Joined to ProgramProperties.UserDataPath in Main to name the settings file that is
        /// loaded at start.
        /// </summary>
        public const string SettingFileName = "BrariTor.Setting.xml";

        // The shell's controllers live as long as the program: the bindings hold them only weakly.
        private ViewModels.ApplicationCommands m_applicationCommands;
        private BindingStorage m_bindingStorage;
        private ValidationController m_validationController;

        public void Main(string[] args)
        {
            // The folder must exist before the settings file in it is used; CreateDirectory does
            // nothing when the folder already exists.
            Directory.CreateDirectory(ProgramProperties.UserDataPath);
            SellaVia.Setting.Load(Path.Combine(ProgramProperties.UserDataPath, SettingFileName));

            // The cast requires ServiceManager's provider to also be a container so that services
            // can be added below; otherwise it throws InvalidCastException.
            var services = (IServiceContainer)ServiceManager.Services;
            // Merged before any window is created, so the data templates are in place when the
            // main window and the dialogs show their view models.
            Resources.MergedDictionaries.Add(new ResourceDictionary { Source = new Uri("pack://application:,,,/BrariTor.Windows;component/Views/Templates.xaml") });

            // Application and Window are keyed by the framework types; WindowService, for example,
            // finds the main window with GetService(typeof(Window)).
            services.AddService(typeof(Application), this);
            services.AddService(typeof(IWindowService), new WindowService(services));
            services.AddService(typeof(IDetailDialogWindowFactory), new DetailDialogWindowFactory());
            services.AddService(typeof(ImageController), new ImageController());
            // Factory keeps this instance as its current service, so the parameterless
            // Factory.GetLoadSaveService() returns the same one. Both filters limit the file
            // dialogs to *.BrariTor files.
            var loadSaveService = Factory.GetLoadSaveService(new LoadSaveDocument(services));
            loadSaveService.OpenFileDialogFilter = "BrariTor (*.BrariTor)|*.BrariTor";
            loadSaveService.SaveFileDialogFilter = "BrariTor (*.BrariTor)|*.BrariTor";
            services.AddService(typeof(ILoadSaveService), loadSaveService);

            // Registered under its own type right after creation, before the view and the
            // controllers are built from the container.
            var viewModel = new ViewModels.MainWindow(services);
            services.AddService(typeof(ViewModels.MainWindow), viewModel);
            var window = new MainWindowView { DataContext = viewModel };
            services.AddService(typeof(Window), window);
            // Run below shows this same window.
            MainWindow = window;

            // Created only after the window and the view model are registered, since they take the
            // same container.
            m_applicationCommands = new ViewModels.ApplicationCommands(services);
            m_bindingStorage = new BindingStorage(services);
            m_validationController = new ValidationController(services);
            // Commands are wired before Init and before plug-in activation run.
            BindCommands(window, services);
            viewModel.Init();
            ActivatePlugIns(services);

            // Run blocks until the application shuts down; settings are saved only afterwards, and
            // not when anything above throws.
            Run(window);
            SellaVia.Setting.Save();
        }

        /// <summary>
        /// The file and print commands reach the handlers of ApplicationCommands through the main
        /// window; the product key, registration and template commands open their dialogs.
        /// </summary>
        private void BindCommands(Window window, IServiceProvider services)
        {
#pragma warning disable 618
            // Warning 618 (use of an obsolete member) is silenced for these seven bindings only.
            // The full name System.Windows.Input.ApplicationCommands is needed because the using
            // of BrariTor.Windows.ViewModels also brings a class named ApplicationCommands into
            // scope.
            window.CommandBindings.Add(new CommandBinding(System.Windows.Input.ApplicationCommands.New, m_applicationCommands.OnNewExecuted));
            window.CommandBindings.Add(new CommandBinding(System.Windows.Input.ApplicationCommands.Open, m_applicationCommands.OnOpenExecuted));
            window.CommandBindings.Add(new CommandBinding(System.Windows.Input.ApplicationCommands.Save, m_applicationCommands.OnSaveExecuted));
            window.CommandBindings.Add(new CommandBinding(System.Windows.Input.ApplicationCommands.SaveAs, m_applicationCommands.OnSaveAsExecuted));
            window.CommandBindings.Add(new CommandBinding(System.Windows.Input.ApplicationCommands.Close, m_applicationCommands.OnCloseExecuted));
            window.CommandBindings.Add(new CommandBinding(System.Windows.Input.ApplicationCommands.Print, m_applicationCommands.OnPrintExecuted));
            window.CommandBindings.Add(new CommandBinding(System.Windows.Input.ApplicationCommands.PrintPreview, m_applicationCommands.OnPrintPreviewExecuted));
#pragma warning restore 618
            // These bindings have no CanExecute handler, so WPF treats the commands as executable
            // wherever the binding is reached.
            window.CommandBindings.Add(new CommandBinding(BrariTorCommands.ProductKeyCommand, (s, e) => ShowProductKey(window)));
            window.CommandBindings.Add(new CommandBinding(BrariTorCommands.RegistrationCommand, (s, e) => ShowRegistration(window)));
            // Each call creates a new TemplateViewModel, so every dialog starts fresh.
            window.CommandBindings.Add(new CommandBinding(BrariTorCommands.TemplateCommand, (s, e) => DialogWindow.Show(window, new TemplateViewModel())));
        }

        private static void ShowProductKey(Window owner)
        {
            DialogWindow.Show(owner, new ProductKeyViewModel());
        }

        private static void ShowRegistration(Window owner)
        {
            // The registration view model takes its window, so the window is created first and its
            // DataContext is set afterwards.
            var window = new DialogWindow { Owner = owner };
            var viewModel = new RegistrationViewModel(window);
            window.DataContext = viewModel;
            // Blocks until the dialog closes.
            window.ShowDialog();
        }

        /// <summary>
        /// Every plug-in of the PlugIns section is activated with the program's services; they are
        /// deactivated when the main window closes.
        /// </summary>
        private static void ActivatePlugIns(IServiceProvider services)
        {
            // Without a plug-in service or its list there is nothing to activate.
            var plugInService = services.GetService<IPlugInService>();
            if (plugInService?.List == null)
                return;
            var applicationServices = services.GetService<IApplicationServices>();
            foreach (var proxy in plugInService.List)
            {
                // Proxies with a null PlugIn are skipped; each plug-in gets the same
                // IApplicationServices from the container.
                proxy.PlugIn?.Activate(applicationServices);
            }
        }
    }
}
