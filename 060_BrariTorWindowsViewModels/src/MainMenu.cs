/*
 * Backs the application menu, exposing text labels, the apply button, the data exchange buttons,
 * the minimized state and the window title. The service-provider constructor builds these and
 * reads the minimized state from settings. It also subscribes to the load/save service, so file
 * events rebuild the title through SetWindowText. The mail command saves the current model under a
 * dated name in the user data folder. It then opens a mail either as a mailto link or as a MAPI
 * message, depending on the Windows version.
 */
using System;
using System.Collections.ObjectModel;
using System.Diagnostics;
using System.Reflection;
using System.Linq;
using FentaVan.IO;
using FentaVan.Windows.ViewModels;
using FentaVan.WPF.Controls;
using Pririra.Exchange;
using SellaVia.Common;
using SellaVia.ExceptionHandling;
using BrariTor.Commands;
using BrariTor.Services;
using System.ComponentModel;
using System.IO;
using SellaVia.Design;

namespace BrariTor.Windows.ViewModels
    {
    public class MainMenu : FentaVan.Windows.ViewModels.AbstractViewModel
        {
        bool m_isBackstageOpen;
        string title;
        ILoadSaveService loadSaveService;
        bool m_IsMinimized;

        readonly ObservableCollection<DataExchangeButton> m_exchangeButtons;

        /// <summary>
        /// Only the exchange collection is created here, and it stays empty; ServiceProvider,
        /// ApplyButton, MailToCommand and the load/save service stay unset.
        /// </summary>
        public MainMenu()
                {
                m_exchangeButtons = new ObservableCollection<DataExchangeButton>();
                }

        public MainMenu(IServiceProvider serviceProvider)
            {
            // Reads the stored state first, with false when the setting is absent. Assigning the
            // field directly bypasses the IsMinimized setter, so no notice is raised and nothing
            // is written back.
            m_IsMinimized = SellaVia.Setting.GetValue<bool>( "RadRibbonView", "IsMinimized", false );

            ServiceProvider = serviceProvider.ThrowIfNull(nameof(serviceProvider));
            ApplyButton = new ButtonViewModel
                {
                Content = "Apply",
                Command = new UiWrapperCommand( new PositionApplyCommand( serviceProvider ) ),
                };
            // Runs while loadSaveService is still null, so this first title never has a file name;
            // the subscription below adds one once the service reports a file.
            SetWindowText();
            loadSaveService = Factory.GetLoadSaveService();
            // From here on, file changes reported by the service rebuild the title through
            // loadSaveService_PropertyChanged.
            loadSaveService.PropertyChanged += new PropertyChangedEventHandler( loadSaveService_PropertyChanged );
            MailToCommand = new DelegateCommand( MailToCommand_Execute );

            // remove all *.BrariTor files from the userdata directory with 
            // a filename not containing *Template.BrariTor
            if ( ProgramProperties.IsLocal )
                {
                // Only runs when ProgramProperties.IsLocal is set; it deletes every *.BrariTor file
                // in the user data folder, including the dated copies the mail command saves, and
                // keeps names containing "Template.BrariTor". A locked file makes File.Delete throw,
                // and the constructor fails.
                Directory.GetFiles( ProgramProperties.UserDataPath, "*.BrariTor" )
                    .Where(n => !n.Contains( "Template.BrariTor" ) )
                    .ToList().ForEach( m => File.Delete( m ) );
                }

            // Create proper exchange generator instance
            var generator = new ExchangeGenerator(serviceProvider);

            // add buttons
            m_exchangeButtons = new ObservableCollection<DataExchangeButton>();
            // Both buttons share one generator; FiMo is added before ProFi, and that order is
            // the order of the collection.
            m_exchangeButtons.Add(
                DataExchangeButton.Create( EApplication.FiMo, generator ) );
            m_exchangeButtons.Add(
                DataExchangeButton.Create( EApplication.ProFi, generator ) );
            }

        public string Open => Text.Open;

        public string Print => Text.Print;

        public string PrintPreview => $"{Text.Calculation} / {Text.Preview}";

        public string Save => Text.Save;

        public string SaveAs => Text.SaveAs;

        public string Recent => Text.Recent;

        public string New => Text.New;

        public string Help => Text.Help;

        public string Exit => Text.Exit;

        public string Info => Text.Info;

        public string Start => "Start";

        public string Tools => Text.Tools;

        public string PlugIns => Text.PlugIns;

        public string Output => Text.Output;

        /// <summary>
        /// Joins the two words with a newline and carriage return so the label spans two lines;
        /// PrintPreview joins the same words with a slash on one line.
        /// </summary>
        public string Preview => Text.Calculation + "\n\r" + Text.Preview;

        /// <summary>
        /// These last three labels are fixed German texts and are not taken from Text.
        /// </summary>
        public string Registration => "Registrierung";

        public string Template => "Vorlage";

        public string MailTo => "Daten versenden";

        public DelegateCommand MailToCommand { get; private set; }

        static readonly PropertyChangedEventArgs m_isBackstageOpenArgs = EventExtensions.CreatePropertyChangedArgs<MainMenu>( p => p.IsBackstageOpen );

        public ButtonViewModel ApplyButton { get; }

        public bool IsBackstageOpen
            {
            get { return m_isBackstageOpen; }
            set
                {
                if( !Equals( m_isBackstageOpen, value ) )
                    {
                    m_isBackstageOpen = value;
                    firePropertyChangedEvent( m_isBackstageOpenArgs );
                    }
                }
            }

        public IServiceProvider ServiceProvider { get; private set; }

        public string Title
            {
            get
            {
            return title;
            }
            set
            {
            if(title != value)
                {
                title = value;
                firePropertyChangedEvent( new PropertyChangedEventArgs( "Title" ) );
                }
            }
            }

        public bool IsMinimized
            {
            get { return m_IsMinimized; }
            set
                {
                if( m_IsMinimized != value )
                    {
                    m_IsMinimized = value;
                    firePropertyChangedEvent( new PropertyChangedEventArgs( "IsMinimized" ) );
                    // Stores the new state as the bool's string form, "True" or "False", which the
                    // constructor reads back through GetValue<bool>.
                    SellaVia.Setting.SetValue( "RadRibbonView", "IsMinimized", m_IsMinimized.ToString() );
                    }
                }
            }

        /// <summary>
        /// True only on an NT platform whose reported version is at least 6.2.9200.0. Any earlier
        /// NT version or other platform gives false and selects the MAPI path in the mail command.
        /// </summary>
        private bool IsOSVersionGreaterWindows7
            {
            get
                {
                // Windows 8 OS Version number is 6.2.9200.0
                var windows8 = new
                    System.Version( 6, 2, 9200, 0 );
                if( Environment.OSVersion.Platform ==
                    PlatformID.Win32NT &&
                    Environment.OSVersion.Version >=
                    windows8 )
                    {
                    return true;
                    }
                return false;
                }
            }

        /// <summary>
        /// The collection is filled in the constructor and not changed afterwards by this class.
        /// </summary>
        public ObservableCollection<DataExchangeButton> ExchangeButtons
            {
                get {
                return m_exchangeButtons;
                }
            }

        /// <summary>
        /// Title is "BrariTor " plus the entry assembly's description. If the assembly has no
        /// AssemblyDescriptionAttribute, [0] throws. A file name is appended only when the file
        /// exists on disk, for example "BrariTor &lt;description&gt;, Slab.BrariTor".
        /// </summary>
        void SetWindowText()
            {
            var theTitle =
                ((AssemblyDescriptionAttribute)
                Assembly.GetEntryAssembly().GetCustomAttributes(
                    typeof(AssemblyDescriptionAttribute), false)[0]).Description;
            this.Title = "BrariTor " + theTitle;

            // The null check is needed because the constructor calls this method before the
            // service field is assigned.
            if(
                !ReferenceEquals(
                    null,
                    loadSaveService) &&
                loadSaveService.FileName.Length > 0)
                {
                FileInfo fileInfo = new FileInfo( loadSaveService.FileName );
                if(fileInfo.Exists)
                    {
                    this.Title = Title + ", " + fileInfo.Name;
                    }
                }
            }

        void loadSaveService_PropertyChanged(
            Object sender,
            PropertyChangedEventArgs e)
                {
                // Only these three property names affect the title; any other notice from the
                // service is ignored.
                switch (e.PropertyName)
                    {
                    case "IsFileLoad":
                    case "FileName":
                    case "FileWasSavedAs":
                        SetWindowText();
                        break;
                    default: // nothing
                        break;
                    }
                }

        /// <summary>
        /// Any exception outside the inner save block falls through to the outer catch, which opens
        /// a plain mailto link that names no file.
        /// </summary>
        private void MailToCommand_Execute(
            Object parameter)
                {
                const string mailTo = "support@mail.example";
                // save model if possible...
                try
                    {
                    // The service is fetched from the provider rather than the field. If none is
                    // registered, nothing is saved or sent and the command ends without a message.
                    ILoadSaveService loadSaveService = ServiceContainerExtensions.GetService<ILoadSaveService>(ServiceProvider);
                    if(null != loadSaveService)
                        {
                        // An unsaved project is named Noname.BrariTor; otherwise only the file name
                        // is kept, without its folder.
                        string projectName = (loadSaveService.FileName.Length == 0) ? "Noname.BrariTor" : (new FileInfo(loadSaveService.FileName).Name);

                        // build filename for the file to save...
                        projectName = string.Format("{0:yyMMdd}-{1}", DateTime.Today, projectName );

                        // The short name is kept for the mail body, while projectName goes on as
                        // the full path in the user data folder. For example, an unsaved project
                        // appears in the body as "<yyMMdd>-Noname.BrariTor".
                        string logFileName = projectName;
                        projectName = Path.Combine( ProgramProperties.UserDataPath, projectName );

                        // If the save command refuses the path, no file is written, but the mail
                        // is still opened.
                        AbstractCommand<string> saveCommand = ServiceContainerExtensions.GetService<BrariTor.Services.IViewController>(ServiceProvider).SaveModelCommand;
                        if(saveCommand.CanExecute( projectName ))
                            {
                            try
                                {
                                saveCommand.Execute( projectName );
                                }
                            catch(Exception exception)
                                {
                                // Save errors go only to standard error and the mail step still
                                // runs. On the MAPI path a file is attached only if one exists at
                                // that path.
                                Console.Error.WriteLine( exception );
                                // ignore all exception -> it is possible to continue anyway
                                }
                            }

                        // For gmail for example -> The commandline is too long and is therfore truncated!
                        if( IsOSVersionGreaterWindows7 )
                            {
                            // Windows 8 or later: the mail program opens through a mailto URI
                            // whose body asks the user to attach the named file; nothing is
                            // attached automatically.
                            Process.Start( string.Format( "mailto:{0}?subject=",
                                mailTo ) +
                                string.Format(
                                    "&Body=Beschreiben Sie bitte kurz das Problem und fügen die Datei \"{0}\" vom Desktop an.",
                                    logFileName ) );
                            }
                        else
                            {
                            // Older systems: a MAPI message attaches the saved file when it is on
                            // disk and is shown to the user for sending.
                            var msg = new MapiMailMessage( "BrariTor",
                                "Bitte beschreiben Sie kurz das Problem und senden Sie die EMail ab" );
                            msg.Recipients.Add( mailTo );
                            if( File.Exists( projectName ) )
                                {
                                msg.Files.Add( projectName );
                                }
                            msg.ShowDialog();
                            }
                        }
                    }
                catch(Exception)
                    {
                    // This fallback covers any exception above, including a failed service lookup
                    // or a failing MAPI dialog.
                    Process.Start( string.Format( "mailto:{0}?subject=",
                        mailTo ) +  // For Gmail: Not working as the command line is too long!
                        "&Body=Beschreiben Sie bitte kurz das Problem und fügen die gewünschte Datei an." );
                    }
                }
        }
    }
