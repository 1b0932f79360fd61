/*
 * Starts the WPF desktop application. The kernel calls Main on this Application instance, which
 * prepares visual styles, exception handling, the working directory and shared styles. It then
 * shows a wait window on its own thread while settings and the window service load, and runs the
 * main window until it closes. OnStartup adds class-wide focus and Enter-key behaviour for text
 * boxes, combo boxes and check boxes and hooks the UI-thread exception handler. Both exception
 * handlers add the current stack and position data to the exception before writing an XML report
 * or showing the exception dialog.
 */
using System;
using System.IO;
using System.Reflection;
using System.Threading;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using ProFi.Project;
using ProFi.Contracts;
using ProFi.Windows.Controls;
using ProFi.Windows.Services;
using ProFi.Windows.ViewModels;
using SellaVia.Exception;
using SellaVia.ExceptionHandling;
namespace ProFi.Windows
{
    /// <summary>
    /// Started through SellaVia.Kernel.IMain.Main rather than a static Main, and it is also the WPF
    /// Application.
    /// </summary>
    public class Program : System.Windows.Application, SellaVia.Kernel.IMain
    {
        #region IMain Members

        /// <summary>
        /// Blocks in the application run until the main window closes, and settings are saved
        /// afterwards only in SHD mode.
        /// </summary>
        public void Main ( string [] args )
        {
            // Muss vor jeglicher Erstellung eines Windows Forms-Fensters ausgeführt werden
            System.Windows.Forms.Application.EnableVisualStyles (); //verhindert das die native Forms-Ansicht beim Laden kurz aufblintzt

            // Einbinden der Fehlerbehadnlung für nicht-UI-Thread Exceptions
            AppDomain.CurrentDomain.UnhandledException += CurrentDomain_UnhandledException;

            // Einbinden der Fehlerbehadnlung für UI-Thread Exceptions
            System.Windows.Forms.Application.SetUnhandledExceptionMode (System.Windows.Forms.UnhandledExceptionMode.ThrowException);

            // setzt das Working Directory auf das Installationsverzeichnis
            System.IO.Directory.SetCurrentDirectory(new System.IO.FileInfo(System.Reflection.Assembly.GetExecutingAssembly().Location).DirectoryName);

            // add resources dictionary for Controls
            var generalstyles = new System.Windows.ResourceDictionary();
            // Merged into the application-level resources so every window can use the general
            // control styles from the Controls assembly.
            generalstyles.Source = new Uri("pack://application:,,,/ProFi.Windows.Controls;component/Templates/GeneralStyles.xaml");
            System.Windows.Application.Current.Resources.MergedDictionaries.Add(generalstyles);

            // Wait window thread start
            var t = new Thread(() =>
            {
                // The wait window is created on this extra thread so it stays responsive while the
                // main thread loads settings and services.
                var waitWindow = new WaitWindow();
                waitWindow.Show();
                // Closing the wait window shuts down this thread's dispatcher, which lets
                // Dispatcher.Run return and the thread finish.
                waitWindow.Closed += (sender2, e2) => waitWindow.Dispatcher.InvokeShutdown();

                System.Windows.Threading.Dispatcher.Run();
            });
            // WPF windows need a single-threaded apartment, and it must be set before the thread
            // starts. The thread is started only when the program is not opening an HDB file
            // externally.
            t.SetApartmentState(ApartmentState.STA);

            // Um beim Öffnen von HDB-Dateien kein WaitWindow anzuzeigen
            if (ProFi.Project.HdbData.StartProgramMode != EnumDictionary.ProgramMode.ExternOpenHdb)
                t.Start();

            // Settings come from ProFi.cfg in the user data path and load while the wait window is
            // showing.
            SellaVia.Setting.Load(Path.Combine(ProgramProperties.UserDataPath, "ProFi.cfg"));

            // Getting the window service is the last loading step; afterwards the wait thread is
            // aborted, whether or not it was started.
            var sw = ApplicationServices.getSingletonService<WindowService>();

            // close waiting window
            t.Abort();

            // Blocks until the run with the main window ends, so the SHD-mode save happens only
            // after that.
            sw.Application.Run(sw.MainWindow);
            if (ProFi.Project.HdbData.StartProgramMode == EnumDictionary.ProgramMode.SHD)
                SellaVia.Setting.Save();
        }

        protected override void OnStartup(StartupEventArgs e)
        {
            // Class handlers apply to every TextBox, ComboBox and CheckBox in the application,
            // including those created later.
            EventManager.RegisterClassHandler ( typeof ( TextBox ) ,
                                                UIElement.GotFocusEvent ,
                                                new RoutedEventHandler ( TextBox_GotFocus ) );
            EventManager.RegisterClassHandler(typeof(ComboBox),
                                                UIElement.PreviewKeyDownEvent,
                                                new RoutedEventHandler(PreviewKeyDownEvent));
            EventManager.RegisterClassHandler(typeof(CheckBox),
                                                UIElement.PreviewKeyDownEvent,
                                                new RoutedEventHandler(PreviewKeyDownEvent));

            // Einbinden der Fehlerbehadnlung für UI-Thread Exceptions
            System.Windows.Application.Current.DispatcherUnhandledException += Current_DispatcherUnhandledException;

            base.OnStartup(e);
        }

        /// <summary>
        /// Selects the whole text whenever a text box gets focus, so typing replaces the value.
        /// </summary>
        private void TextBox_GotFocus ( object sender , RoutedEventArgs e )
        {
            (sender as TextBox).SelectAll ();
        }
        /// <summary>
        /// Enter in a combo box or check box moves focus to the next element, like Tab. Other keys
        /// pass through, and the event is not marked handled.
        /// </summary>
        private void PreviewKeyDownEvent(object sender, RoutedEventArgs e)
        {
            var keyEvent = e as KeyEventArgs;
            var element = sender as FrameworkElement;
            if((keyEvent == null) || (element == null))
            {
                return;
            }
            if(keyEvent.Key == Key.Enter)
            {          
                element.MoveFocus(new TraversalRequest(FocusNavigationDirection.Next));
            }
        }
        #endregion

        #region Unhandled Exception Handling
        /// <summary>
        /// Fehlerbehandlung für nicht-UI-Thread Exceptions
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void CurrentDomain_UnhandledException ( object sender , UnhandledExceptionEventArgs e )
        {
            // add additional informations to Exception
            AddDataToException(e.ExceptionObject as Exception);

            // The report goes to the Documents folder as "ProFi - ExceptionInfo.xml" unless the
            // user data path differs from the default LocalApplicationData\ProFi folder; in that
            // case it is written to the user data path instead.
            ExceptionInfo exceptionInfo = new ExceptionInfo(e.ExceptionObject as Exception);
            string exceptionInfoFilename = Environment.GetFolderPath(Environment.SpecialFolder.Personal) + string.Format(@"\{0} - ExceptionInfo.xml", "ProFi");
            if (ProFi.Contracts.ProgramProperties.UserDataPath != Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "ProFi"))
            {
                exceptionInfoFilename = ProFi.Contracts.ProgramProperties.UserDataPath + string.Format(@"\{0} - ExceptionInfo.xml", "ProFi");
            }
            exceptionInfo.Save(exceptionInfoFilename);
        }


        /// <summary>
        /// Fehlerbehandlung für UI-Thread Exceptions
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void Current_DispatcherUnhandledException ( object sender , System.Windows.Threading.DispatcherUnhandledExceptionEventArgs e )
        {
            // The restoration save is attempted first, and any failure is ignored so the exception
            // dialog still appears.
            try
            {
                // save Workspace
                ApplicationServices.getSingletonService<IDataElementService>().Root.SaveRestoration();
            }
            catch (Exception ex)
            {
            }

            // add additional informations to Exception
            AddDataToException(e.Exception);

            // open exception window
            System.Windows.Forms.Form exceptionInfoForm = new frmExceptionInfo(new ExceptionInfo(e.Exception))
            {
                UnhandledException = true,
                ShowAppRestartCheckBox = true,
                ShowReportErrorLabel = true,
                ShowDebugButton = true,
                EMailAddress = "support@vendor.example"
            };
            // Shown modally on the UI thread, with the options to restart, report the error and
            // debug switched on.
            exceptionInfoForm.ShowDialog();
        }


        /// <summary>
        /// fügt zusätzlichen Informationen der Exception hinzu
        /// </summary>
        /// <param name="ex"></param>
        private void AddDataToException(Exception ex)
        {
            // Stores the customized stack log and the data XML of the position held by the view
            // controller in ex.Data. Any failure, including a null exception, is swallowed, so
            // reporting goes on with whatever was already added.
            try
            {
                // save stacktrace 
                ex.Data.Add("Stack", SellaVia.Log.Logger.CurrentStackCustomizedLog());

                // save position path
                var positionModel = ApplicationServices.getSingletonService<ProFi.Project.ViewController>().Model as HDBPosition;
                // The data XML is parsed into a document and stored as one unformatted string
                // under the key "Position".
                var dataXml = ApplicationServices.getSingletonService<IDataElementService>().Root.GetDataXML(positionModel);
                System.Xml.Linq.XDocument positionInfo = new System.Xml.Linq.XDocument();
                positionInfo.Add(System.Xml.Linq.XElement.Parse(dataXml));
                ex.Data.Add("Position", positionInfo.ToString(System.Xml.Linq.SaveOptions.DisableFormatting));
            }
            catch (Exception ex2)
            { }
        }
        #endregion
    }
}
