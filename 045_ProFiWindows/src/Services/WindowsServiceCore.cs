/*
 * Builds the window layer's service registry once the host container has loaded, wrapping the host
 * provider in a ServiceContainer and filling it with view models, commands, load/save handling and
 * the main window. The Application, MainWindow and MainWindowViewModel accessors read from that
 * container, so OnContainerLoadFinished has to run first. Registration order matters where a later
 * step fetches an earlier service. In console or FriLo start mode, the command-line arguments
 * after the program name go to the matching host service before the main window is linked to its
 * view model.
 */
using FentaVan.Extensions;
using FentaVan.IO;
using System;
using System.Collections.Generic;
using System.ComponentModel.Design;
using System.Linq;
using System.Windows;
using System.Windows.Controls;

namespace ProFi.Windows.Services
{
    using Commands = global::ProFi.Windows.Commands;
    using System.Windows.Markup;

    internal class WindowsServiceCore
    {
        /// <summary>
        /// Null until OnContainerLoadFinished runs, so the three accessors below depend on that
        /// call having happened.
        /// </summary>
        private ServiceContainer m_serviceContainer;

        public WindowsServiceCore()
        {

        }

        internal Application Application => m_serviceContainer.GetService<Application>();

        internal MainWindow MainWindow => m_serviceContainer.GetService<MainWindow>();

        internal ViewModels.MainWindow MainWindowViewModel => m_serviceContainer.GetService<ViewModels.MainWindow>();

        public void OnContainerLoadFinished(global::System.IServiceProvider container)
        {
            m_serviceContainer = new ServiceContainer(container);
            // The registry answers only the services it holds, not itself: it is added here, as 034's
            // GraphicProviderFactory adds it to its container, so that GetService<IApplicationService>() answers.
            m_serviceContainer.AddService(container as global::ProFi.Contracts.IApplicationService);

            // Kept in a local so the same instance is both registered as ILoadSaveDocument and
            // passed to Factory.GetLoadSaveService, so the document and its load/save service
            // share one object.
            ILoadSaveDocument xdoc = new global::ProFi.Windows.ViewModels.LoadSaveDocument(m_serviceContainer);

            m_serviceContainer.AddService(new global::ProFi.Windows.ViewModels.CultureProvider());
            m_serviceContainer.AddService<ViewModels.IDetailDialogWindowFactory>(new global::ProFi.Windows.Controls.Factories.DetailDialogWindowFactory());
            m_serviceContainer.AddService<ViewModels.IValidationSummaryFactory>(new global::ProFi.Windows.ViewModels.Validation.ValidationSummaryFactory());
            // Registers the CultureProvider added just above under the ICultureProvider key as
            // well, so both lookups give one instance; it must follow that registration.
            m_serviceContainer.AddService<Commands.ICultureProvider>(m_serviceContainer.GetService<global::ProFi.Windows.ViewModels.CultureProvider>());
            m_serviceContainer.AddService(xdoc);
            m_serviceContainer.AddService<ILoadSaveService>(Factory.GetLoadSaveService(xdoc));
            m_serviceContainer.AddService(new Commands.ApplicationCommands(m_serviceContainer));
            m_serviceContainer.AddService(new global::ProFi.Windows.ViewModels.PositionProvider(m_serviceContainer.GetService<global::ProFi.Contracts.IViewController>()));
            m_serviceContainer.AddService(Application.Current);
            m_serviceContainer.AddService(new global::ProFi.Windows.ViewModels.MainWindow(m_serviceContainer));
            // The view model registered on the previous line becomes the window's DataContext, so
            // those two registrations must keep this order.
            m_serviceContainer.AddService(new MainWindow() { DataContext = MainWindowViewModel});
            // Opening accepts both .ProFi and .hdb files, while saving offers only .ProFi.
            m_serviceContainer.GetService<ILoadSaveService>().OpenFileDialogFilter = "ProFi-Datei (.ProFi)|*.ProFi;*.hdb";
            m_serviceContainer.GetService<ILoadSaveService>().SaveFileDialogFilter = "ProFi-Datei (.ProFi)|*.ProFi";
            m_serviceContainer.AddService(new global::ProFi.Windows.ViewModels.BindingStorage(m_serviceContainer));
            m_serviceContainer.AddService<Window>(MainWindow);
            m_serviceContainer.AddService(new global::ProFi.Windows.ViewModels.EnabledController(m_serviceContainer));

            var languageCommand = m_serviceContainer.GetService<Commands.ApplicationCommands>().LanguageChangeCommand;

            // Keyed by the ILanguageChangeCommand type, so a lookup of that key in the main
            // window's resources returns the language command.
            m_serviceContainer.GetService<Window>().Resources.Add(typeof(SellaVia.WPF.Controlls.ILanguageChangeCommand), languageCommand);

            //Konsolenstart
            if (global::ProFi.Project.HdbData.StartProgramMode == ProFi.Contracts.EnumDictionary.ProgramMode.Console)
            {
                var imbService = m_serviceContainer.GetService<ProFi.Contracts.ImbAECService>(container);

                var cpstart = new List<string>(Environment.GetCommandLineArgs()).ToList();
                cpstart.RemoveAt(0);
                // For the arguments "ProFi.exe a b", the list becomes ["a","b"] and the array
                // becomes ["a","b",null]; if more than three arguments remain, CopyTo throws.
                var pstart = new string[3];
                cpstart.CopyTo(pstart);
                imbService.Init(pstart);

                // Applies the culture reported by the console service through the same language
                // command that is stored in the window resources.
                languageCommand.Execute(imbService.Culture);
            }
            else if (global::ProFi.Project.HdbData.StartProgramMode == ProFi.Contracts.EnumDictionary.ProgramMode.FriLo)
            {
                var iFriLoService = m_serviceContainer.GetService<ProFi.Contracts.IFriLoService>(container);

                var cpstart = new List<string>(Environment.GetCommandLineArgs()).ToList();
                cpstart.RemoveAt(0);
                var pstart = new string[3];
                cpstart.CopyTo(pstart);
                iFriLoService.Init(pstart);
            }

            MainWindowViewModel.ApplicationMainWindow = MainWindow;
        }
    }
}
