/*
 * Builds the main window's view-model from an Input holding slab, lattice girder and load area
 * list view-models, a MainMenu and a StatusBar. Init then hooks the application main window's
 * Loaded and Closing events. On load it checks the license service, then queues a dispatcher
 * action that opens a file given on the command line, starts the validation background and warns
 * about a coming expiry. On closing it asks the load/save service whether closing may go on, and
 * if so deactivates each plug-in. The handlers take every service from m_serviceProvider, which
 * only the IServiceProvider constructor sets.
 */
using System;
using System.ComponentModel;
using System.Linq.Expressions;
using System.Windows;

using static BrariTor.EventExtensions;

using static BrariTor.ServiceContainerExtensions;
using BrariTor.Commands;
using FentaVan.WPF.Controls;
using BrariTor.Services;
using FentaVan.IO;

namespace BrariTor.Windows.ViewModels
{
    public class MainWindow : AbstractViewModel
    {        
        #region lokale Variablen  
        /// <summary>
        /// Each argument object is built once per type and reused for every notification of its
        /// property.
        /// </summary>
        private static readonly PropertyChangedEventArgs m_inputArgs = CreatePropertyChangedArgs<MainWindow>(p => p.Input);
        private static readonly PropertyChangedEventArgs m_mainMenuArgs = CreatePropertyChangedArgs<MainWindow>(p => p.MainMenu);
        private static readonly PropertyChangedEventArgs m_statusBarArgs = CreatePropertyChangedArgs<MainWindow>(p => p.StatusBar);

        private readonly IServiceProvider m_serviceProvider = null;
        private Input m_input = null;
        private MainMenu m_mainMenu = null;
        private StatusBar m_statusBar = null;
        #endregion


        /// <summary>
        /// Uses no service provider, so Service returns null and MainMenu is built with its
        /// parameterless constructor.
        /// </summary>
        public MainWindow()
        {
            Input = new Input
            {
                Slab = new SlabViewModel(),
                LatticeGirder = new LatticeGirder.InputViewModel(),
                LoadAreaList = new LoadAreaListViewModel()
            };
            MainMenu = new MainMenu();
            StatusBar = new StatusBar();
        }

        public MainWindow(IServiceProvider serviceProvider)
        {
            // The provider goes through ThrowIfNull before it is stored and is then handed to
            // MainMenu as well.
            m_serviceProvider = serviceProvider.ThrowIfNull(nameof(serviceProvider));
            Input = new Input(
                new SlabViewModel(),
                new LatticeGirder.InputViewModel(),
                new LoadAreaListViewModel());
            MainMenu = new MainMenu(serviceProvider);
            StatusBar = new StatusBar();
        }

        public Input Input
        {
            get { return m_input; }
            set
            {
                // The check uses reference equality, so assigning the same instance again raises
                // no notification; the MainMenu and StatusBar setters work the same way.
                if (!ReferenceEquals(m_input, value))
                {
                    m_input = value;
                    firePropertyChangedEvent(m_inputArgs);
                }
            }
        }

        public MainMenu MainMenu
        {
            get { return m_mainMenu; }
            set
            {
                if (!ReferenceEquals(m_mainMenu, value))
                {
                    m_mainMenu = value;
                    firePropertyChangedEvent(m_mainMenuArgs);
                }
            }
        }

        public StatusBar StatusBar
        {
            get { return m_statusBar; }
            set
            {
                if (!ReferenceEquals(m_statusBar, value))
                {
                    m_statusBar = value;
                    firePropertyChangedEvent(m_statusBarArgs);
                }
            }
        }

        public IServiceProvider Service { get => m_serviceProvider; }

        /// <summary>
        /// Application.Current.MainWindow must already exist. Each call adds another pair of
        /// handlers, so calling Init twice runs the load and close logic twice.
        /// </summary>
        public void Init()
        {
            Application.Current.MainWindow.Loaded += MainWindow_Loaded;
            Application.Current.MainWindow.Closing += MainWindow_Closing;
        }

        private void MainWindow_Loaded(object sender, RoutedEventArgs e)
        {
            #region LicenseService - überprüfen
            ILicenseService licenseSrv = m_serviceProvider.GetService<ILicenseService>();

            // A negative remaining time means the license has run out. Shutdown returns normally,
            // so the product key check below still runs in this handler.
            if (licenseSrv.RemainingTime < 0)
            {
                // Die Version ist abgelaufen
                MessageBox.Show("Diese Programmversion ist abgelaufen!", "BrariTor", MessageBoxButton.OK, MessageBoxImage.Error);
                Application.Current.Shutdown();
            }

            // With no selected license, the product key command runs with a null parameter and a
            // null target.
            if (licenseSrv.SelectedLicense == null)
            {
                // Es ist noch kein aktuellen Produktschlüssel vorhanden.
                BrariTorCommands.ProductKeyCommand.Execute(null, null);
            }
            #endregion

            // BeginInvoke queues this work on the dispatcher, so it runs after the Loaded handler
            // has returned rather than inside it.
            Application.Current.Dispatcher.BeginInvoke(new Action(() =>
            {
                #region Fileload
                // Element 0 of the argument array is the program itself. For example, an array of
                // the program path plus one file path has upper bound 1, so commands[1] is the
                // first user argument.
                if (Environment.GetCommandLineArgs().GetUpperBound(0) > 0)
                {
                    var commands = Environment.GetCommandLineArgs();
                    // Only a path to an existing file is loaded; any other first argument is
                    // ignored, as are all further arguments.
                    if (System.IO.File.Exists(commands[1]))
                    {
                        m_serviceProvider.GetService<ILoadSaveService>().Load(commands[1]);
                        
                    }
                }
                #endregion

                #region Background-Thread initialisieren
                var validationSrv = m_serviceProvider.GetService<IValidationService>();
                // The validation service is optional; without it no background is created.
                if (validationSrv != null)
                {
                    validationSrv.CreateBackground();
                }
                #endregion

                #region License
                // Negative values were handled before this action was queued. Zero warns that the
                // version expires today, and 1 to 30 shows the number of days, e.g. 12 gives "in
                // 12 Tagen".
                if (licenseSrv.RemainingTime == 0)
                {
                    MessageBox.Show("Diese Programmversion läuft heute ab!\r\nBitte installieren Sie ein neues Update!", "BrariTor", MessageBoxButton.OK, MessageBoxImage.Warning);
                }
                else if (licenseSrv.RemainingTime < 31)
                {
                    MessageBox.Show($"Diese Programmversion läuft in {licenseSrv.RemainingTime} Tagen ab!\r\nBitte installieren Sie ein neues Update!", "BrariTor", MessageBoxButton.OK, MessageBoxImage.Warning);
                }
                #endregion
            }));
        }

        private void MainWindow_Closing(object sender, CancelEventArgs e)
        {
            #region SecurityQuestion - if you want to close it really
            var loadSaveSrv = m_serviceProvider.GetService<ILoadSaveService>();
            // If SecurityQuestion returns false, the close is cancelled and the method returns
            // before any plug-in is touched.
            e.Cancel = !loadSaveSrv.SecurityQuestion();
            if (e.Cancel) return;
            #endregion

            #region DeActivate all PlugIn
            var plugInSrv = m_serviceProvider.GetService<IPlugInService>();
            // A missing service, a null list and an empty list all skip the loop; otherwise
            // plug-ins are deactivated in list order.
            if (plugInSrv != null && plugInSrv.List != null && plugInSrv.List.Count > 0)
            {
                for (int i = 0; i < plugInSrv.List.Count; i++)
                {
                    plugInSrv.List[i].PlugIn.DeActivate();
                }
            }
            #endregion           
        }
    }
}
