 /*
  * Main ribbon window. Its static constructor sets the application theme before any instance
  * exists, and each instance hosts the graphic service's 2D Windows Forms control and opens the
  * template window on command.
  */
 using SellaVia.Exception;
using SellaVia.Kernel;
using SellaVia.WPF.ViewModel;
using ProFi.Contracts;
using ProFi.Project;
using ProFi.Windows.Services;
using ProFi.Windows.Template;
using System;
using System.Diagnostics;
using System.Windows.Input;
using Telerik.Windows.Controls;

namespace ProFi.Windows
{
    /// <summary>
    /// Interaction logic for MainWindow.xaml
    /// </summary>
    public partial class MainWindow : RadRibbonWindow
    {
        private DialogManager dialogManager;

        public MainWindow ()
        {
            InitializeComponent();
            // With a debugger attached, unloading the window saves the settings and ends the whole
            // process at once.
            Unloaded += (s, e) =>
                        {
                            if ( Debugger.IsAttached )
                            {
                                SellaVia.Setting.Save ();
                                Environment.Exit (0);
                            }
                        };

            dialogManager = new DialogManager ();

            // The 2D drawing of the graphic service is a Windows Forms control.
            GraphicHost.Child = ApplicationServices.getSingletonService<IGraphicService>()?.Graphic2D?.MainControl;
        }

        private void TemplateCmd_Executed ( object sender , ExecutedRoutedEventArgs e )
        {
            TemplateWindow frm = new TemplateWindow ();
            // Opens the template window modally, so the handler returns only after that window is
            // closed.
            frm.ShowDialog ();
        }
       
        static MainWindow ()
        {
            // Disables the Windows theme for ribbon windows so the Office silver theme set next
            // applies throughout the application.
            RadRibbonWindow.IsWindowsThemeEnabled = false;
            StyleManager.ApplicationTheme = new global::Telerik.Windows.Controls.Office_SilverTheme();
        }
    }
}
