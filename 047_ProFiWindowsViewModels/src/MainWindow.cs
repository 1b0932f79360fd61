/*
 * Serves as the view model behind the application's main window. The provider-based constructor
 * builds the input and menu view models, resolves the printing and calculation services, and
 * defines command bindings for new, open, save, save as, close, print, preview and image export.
 * Assigning ApplicationMainWindow hooks the window's Loaded and Closing events and copies those
 * bindings onto it, so the window must be assigned before it loads. On load it queues the license
 * and update check, ties printing to calculation events, and opens a restoration file, a
 * command-line file or a new position. Closing asks for confirmation and then deactivates
 * plug-ins.
 */
using FentaVan.Extensions;
using FentaVan.Formula.Core.Tokenizer;
using FentaVan.IO;
using FentaVan.Windows.ViewModels;
using FentaVan.WPF.Controls;
using SellaVia;
using SellaVia.Common;
using SellaVia.Data;
using SellaVia.Data.WPF;
using SellaVia.Exceptions;
using SellaVia.Globalization;
using SellaVia.Update.WpfDialog;
using ProFi.Contracts;
using EnumDictionary = ProFi.Contracts.EnumDictionary;
using ProFi.Project;
using ProFi.Windows.Commands;
using ProFi.Windows.ViewModels.ProjectExplorer;
using System;
using System.ComponentModel;
using System.IO;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using System.Windows.Markup.Localizer;

namespace ProFi.Windows.ViewModels
{
  public class MainWindow : AbstractControlViewModel
  {
    private Input m_input;
    private MainMenu m_mainMenu;

    /// <summary>
    /// Creates the child view models without a service provider and leaves CommandBindings empty,
    /// so no handler below is bound and Printing and Calculation stay null.
    /// </summary>
    public MainWindow()
    {
      Input = new Input
      {
        Project = new Project.Input(),
        Position = new Position.Input(),
        Slab = new Slab.Input(),
        Column = new Column.Input(),
        Parameter = new Parameter.Input()
      };
      MainMenu = new MainMenu();

      CommandBindings = new CommandBindingCollection();
    }

    /// <summary>
    /// Hauptfenster des Programmes
    /// </summary>
    public MainWindow(IServiceProvider serviceProvider)
    {
      // The provider is kept because every handler below resolves its services through it at call
      // time rather than at construction.
      m_serviceProvider = serviceProvider.ThrowIfNull(nameof(serviceProvider));

      m_calculationCommand =
        new UiWrapperCommand(new Commands.PositionCalculateCommand(serviceProvider));

      // Unlike the parameterless constructor, this input also gets a Results view model;
      // Position.Input is the only child built without the provider.
      Input = new Input(serviceProvider)
      {
        Project = new Project.Input(serviceProvider),
        Position = new Position.Input(),
        Slab = new Slab.Input(serviceProvider),
        Column = new Column.Input(serviceProvider),
        Parameter = new Parameter.Input(serviceProvider),
        Results = new InfoArea.Results(serviceProvider)
      };

      MainMenu = new MainMenu(serviceProvider);
      // The handlers treat a null Printing as absent: Print is disabled through its CanExecute
      // handler, and preview and export do nothing. A null Calculation skips the event
      // subscription on load.
      Printing = serviceProvider.GetService<IPrintingService>();
      Calculation = serviceProvider.GetService<ICalculationService>();

      // Installs a check the load/save service can run before its security question. It resolves
      // the view controller on each call and returns whatever committing the pending model changes
      // returns.
      serviceProvider.GetService<ILoadSaveService>().SecurityQuestionPreCheckDelegate = () =>
      {
        var viewController = serviceProvider.GetService<IViewController>();

        return viewController.CommitModelChanges();
      };

      // Print is the only binding with a CanExecute handler; WPF treats the other bindings, which
      // have only an Executed handler, as always executable.
      CommandBindings = new CommandBindingCollection
            {
                new CommandBinding(System.Windows.Input.ApplicationCommands.New, ApplicationCommandsNew_Executed),
                new CommandBinding(System.Windows.Input.ApplicationCommands.Open, ApplicationCommandsOpen_Executed),
                new CommandBinding(System.Windows.Input.ApplicationCommands.Save, ApplicationCommandsSave_Executed),
                new CommandBinding(System.Windows.Input.ApplicationCommands.SaveAs, ApplicationCommandsSaveAs_Executed),
                new CommandBinding(System.Windows.Input.ApplicationCommands.Close, ApplicationCommandsClose_Executed),
                new CommandBinding(System.Windows.Input.ApplicationCommands.Print, ApplicationCommandsPrint_Executed, ApplicationCommandsPrint_CanExecute),
                new CommandBinding(System.Windows.Input.ApplicationCommands.PrintPreview,ApplicationCommandsPreview_Executed),
                new CommandBinding(Commands.ProFiCommands.PrintExport, ProFiCommandsPrintExport_Executed)
            };

      // CommandBindings an die CommandManager-Klasse des MainWindow-Typs binden
      foreach (CommandBinding item in CommandBindings)
      {
        // This type is the view model, which no command is routed to: the window gets the same
        // bindings when it is assigned to ApplicationMainWindow.
        CommandManager.RegisterClassCommandBinding(typeof(MainWindow), item);
      }
    }

    #region ViewModels

    /// <summary>
    /// Repräsentiert den Eingabebereich
    /// </summary>
    public Input Input
    {
      get => m_input;
      set
      {
        if (m_input != value)
        {
          m_input = value;
          firePropertyChangedEvent(m_inputArgs);
        }
      }
    }

    /// <summary>
    /// Repräsentiert das Hauptmenü
    /// </summary>
    public MainMenu MainMenu
    {
      get => m_mainMenu;
      set
      {
        if (m_mainMenu != value)
        {
          m_mainMenu = value;
          firePropertyChangedEvent(m_mainMenuArgs);
        }
      }
    }
    #endregion

    /// <summary>
    /// Hauptfenster des Programmes
    /// </summary>
    public Window ApplicationMainWindow
    {
      get => m_mainWindow;
      set
      {
        if (m_mainWindow != value)
        {
          // Detaching from the previous window first stops it from still triggering the load and
          // close logic below.
          if (m_mainWindow is object)
          {
            m_mainWindow.Loaded -= MainWindow_Loaded;
            m_mainWindow.Closing -= MainWindow_Closing;
          }

          m_mainWindow = value;

          if (m_mainWindow is object)
          {
            m_mainWindow.Loaded += MainWindow_Loaded;
            m_mainWindow.Closing += MainWindow_Closing;
            // The bindings are copied into the window's own collection so routed commands raised
            // in the window reach these handlers. Assigning the same window again is skipped by
            // the inequality check.
            m_mainWindow.CommandBindings.AddRange(CommandBindings);
          }

          // This also runs when value is null, which clears the application's main window.
          Application.Current.MainWindow = m_mainWindow;
        }
      }
    }

    public CommandBindingCollection CommandBindings { get; private set; }

    private bool IsCheckNullDataOK()
    {
      return true;
    }

    #region EventHandling ApplicationCommands
    private void ApplicationCommandsNew_Executed(object sender, ExecutedRoutedEventArgs e)
    {
      var loadSaveService = m_serviceProvider.GetService<ILoadSaveService>();

      // A false answer to the security question leaves both the file name and the model untouched.
      if (loadSaveService.SecurityQuestion())
      {
        // The file name is cleared before the new model is created, so the new model no longer
        // carries the previously loaded file name.
        loadSaveService.FileName = string.Empty;

        var newModel = m_serviceProvider.GetService<IViewController>().NewModelCommand;

        if (newModel.CanExecute(null))
        {
          newModel.Execute(null);
        }
      }
    }

    private void ApplicationCommandsOpen_Executed(object sender, ExecutedRoutedEventArgs e)
    {
      m_serviceProvider.GetService<ILoadSaveService>().Load();
    }

    private void ApplicationCommandsSave_Executed(object sender, ExecutedRoutedEventArgs e)
    {
      if (!IsCheckNullDataOK())
      {
        return;
      }

      m_serviceProvider.GetService<ILoadSaveService>().Save();
    }

    private void ApplicationCommandsSaveAs_Executed(object sender, ExecutedRoutedEventArgs e)
    {
      if (!IsCheckNullDataOK())
        return;

      m_serviceProvider.GetService<ILoadSaveService>().SaveAs();
    }

    private void ApplicationCommandsClose_Executed(object sender, ExecutedRoutedEventArgs e)
    {
      // Closing goes through the application's main window, which is set by ApplicationMainWindow,
      // so it raises Closing and runs MainWindow_Closing with its confirmation.
      Application.Current.MainWindow.Close();
    }
    #endregion


    private void ApplicationCommandsPreview_Executed(object sender, ExecutedRoutedEventArgs e)
    {
      // If no calculation has finished since the last clear, one is started first, possibly behind
      // the validation dialog. Results is checked as soon as startCalculation returns, so a
      // cancelled dialog leaves no preview.
      if (Printing != null)
      {
        if (!PrintCanExecute)
        {
          startCalculation();
        }
        if (getPosition().Results != null)
        {
          Printing.PreView(EPrintSubject.Results);
        }
      }
    }


    private void ApplicationCommandsPrint_Executed(object sender, ExecutedRoutedEventArgs e)
    {
      // Follows the same sequence as preview, but sends the results to the printer.
      if (Printing != null)
      {
        if (!PrintCanExecute)
        {
          startCalculation();
        }
        if (getPosition().Results != null)
        {
          Printing.Print(EPrintSubject.Results);
        }
      }
    }
    
    private void ProFiCommandsPrintExport_Executed(object sender, ExecutedRoutedEventArgs e)
    {
      if (Printing != null)
      {
        // Starts a calculation when needed, then asks for a target file. The dialog offers PNG,
        // JPG, GIF and EMF, and cancelling it exports nothing.
        if (!PrintCanExecute)
        {
          startCalculation();
        }

        System.Windows.Forms.SaveFileDialog _messageBoxQuestion = new System.Windows.Forms.SaveFileDialog();
        _messageBoxQuestion.Filter = "PNG files (*.png)|*.png|JPG files (*.jpg)|*.jpg|GIF files (*.gif)|*.gif|EMF files (*.emf)|*.emf";
        if (_messageBoxQuestion.ShowDialog() == System.Windows.Forms.DialogResult.OK)
        {
          Printing.PrintImage(EPrintSubject.Results, _messageBoxQuestion.FileName);
        }
      }
    }
    
    /// <summary>
    /// Print is disabled only when no printing service was resolved. Stale results are handled at
    /// execution time by starting a calculation.
    /// </summary>
    private void ApplicationCommandsPrint_CanExecute(object sender, CanExecuteRoutedEventArgs e)
    {
      e.CanExecute = this.Printing != null;
    }
    
    private void MainWindow_Loaded(object sender, RoutedEventArgs e)
    {
      // isWindow_Loaded stays true only during this method's synchronous part, which makes
      // MainWindow_Closing cancel any close request meanwhile.
      isWindow_Loaded = true;
      ((Window)sender).Activate();

      // The license and update check is queued on the dispatcher, so it runs after this handler
      // has returned and isWindow_Loaded is false again.
      Application.Current.Dispatcher.BeginInvoke(new Action(() =>
      {
        var plicence = m_serviceProvider.GetService<ILicenseService>();
        var dataservice = m_serviceProvider.GetService<IDataElementService>();
        // The two program modes compared here get neither the update check nor any expiry message.
        if (((HdbData)dataservice.Root).ProgramMode != EnumDictionary.ProgramMode.ProfiBetonKompakt
          && ((HdbData)dataservice.Root).ProgramMode != EnumDictionary.ProgramMode.ProfiBetonEffizient)
        {
          var checker = new BackgroundUpdateCheck("http://www.vendor.example/images/downloads/ProFi.Info.xml");

          // When the check reports the current version and more than 30 days remain, the stored
          // expiration becomes today plus 30 days. For example, with 45 days left, the setting is
          // moved to 30 days from today.
          checker.UpdateSearchCompleted += (s, o) =>
          {
            // Aktuelle Version
            if (checker.Status == SellaVia.Update.Contracts.UpdateState.CurrentVersion && plicence.RemainingTime > 30)
            {
              SellaVia.Setting.SetValue("Programm", "Expiration", DateTime.Today.AddDays(30).ToShortDateString());
            }
          };

          // Background-Update-Check starten
          checker.Start();

          // RemainingTime falls into bands. Below 0 shows an error and shuts the application down,
          // exactly 0 warns that it expires today, and above 0 but below 31 warns with the count.
          // For example, 12 gives the warning with 12 in the text, and 31 or more shows nothing.
          if (plicence.RemainingTime < 0)
          {
            MessageBox.Show(Ressource.GeneralRessource.ProgramVersionExpired, "ProFi", MessageBoxButton.OK, MessageBoxImage.Error);
            Application.Current.Shutdown();
            return;
          }

          if (plicence.RemainingTime == 0)
          {
            MessageBox.Show(Ressource.GeneralRessource.ProgramVersionExpiresToday, "ProFi", MessageBoxButton.OK, MessageBoxImage.Warning);
            return;
          }

          if (plicence.RemainingTime < 31)
          {
            MessageBox.Show(string.Format(Ressource.GeneralRessource.ProgramVersionExpiresIn0, plicence.RemainingTime, Environment.NewLine), "ProFi", MessageBoxButton.OK, MessageBoxImage.Warning);
          }
        }
      }));

      // The controller is disabled while its model is added to the data element service, then
      // re-enabled and refreshed.
      var ViewController = m_serviceProvider.GetService<IViewController>();
      ((IController)ViewController).Enabled = false;

      #region Calculation

      if (Calculation != null)
      {
        // These handlers keep PrintCanExecute in step with the calculation. A clear makes print,
        // preview and export recalculate first, and a finished calculation lets them use the
        // results directly.
        Calculation.Cleared += (s, ev) =>
        {
          PrintCanExecute = false;
          isCleared = true;
        };
        Calculation.Calculated += (s, ev) =>
          {
            PrintCanExecute = true;
            isCleared = false;
          };
      }
      #endregion

      var des = m_serviceProvider.GetService<IDataElementService>();

      des.Add(((IController)ViewController).Model as StructureElement);

      ((IController)ViewController).Enabled = true;
      ((IController)ViewController).Refresh();

      // The changed flag is reset after the model was added and refreshed, so this setup is not
      // recorded as a change.
      des.Root.Changed = false;
      // The start mode picks the initial content. One mode loads through ImbAECService and another
      // through IFriLoService, each queued on the dispatcher. Otherwise a restoration file, a
      // command-line path and a new position are tried in that order.
      if (HdbData.StartProgramMode == EnumDictionary.ProgramMode.ProfiBetonKompakt)
      {
        var valdeVik = ApplicationServices.getSingletonService<ImbAECService>();
        Application.Current.Dispatcher.BeginInvoke(new Action(() =>
        {
          valdeVik.Load();
        }));
      }
      else if (HdbData.StartProgramMode == EnumDictionary.ProgramMode.FriLo)
      {
        var frilo = ApplicationServices.getSingletonService<IFriLoService>();
        Application.Current.Dispatcher.BeginInvoke(new Action(() =>
        {
          frilo.Load();
        }));
      }
      else
      {
        var fileinfo = new SellaVia.Data.WPF.Restoration.Restoration().GetRestorationFileInfo(des.Root.RestorationFiles);
        // Lade RestorationsDatei
        if (fileinfo != null)
        {
          // A found restoration file is loaded through the controller's LoadModelCommand instead
          // of the load/save service.
          ViewController.LoadModelCommand.Execute(fileinfo.FullName);
        }
        else
        {
          // Lade Datei aus Env-Variablen
          if (Environment.GetCommandLineArgs().GetUpperBound(0) > 0 && File.Exists(Environment.GetCommandLineArgs()[1]))
          {
            m_serviceProvider.GetService<ILoadSaveService>().Load(Environment.GetCommandLineArgs()[1]);
          }
          // Lege neue Pos. an
          else
          {
            // The new model is created later on the dispatcher. The exchange then receives the
            // controller's model as HDBPosition together with the project's data.
            Application.Current.Dispatcher.BeginInvoke(new Action(() =>
            {
              if (ViewController.NewModelCommand.CanExecute(null))
              {
                ViewController.NewModelCommand.Execute(null);
              }

              var data = (ProjectData)m_serviceProvider.GetService<IDataElementService>().Root.Project;
              ExchangeHandler.DoExchange((HDBPosition)((IController)ViewController).Model, data);
            }));
          }

          // neu angelegte Pos. soll markiert sein
          var pc = this.Input.ProjectExplorer.NewPosition;
          // This runs for the command-line and new-position cases only. The toolbar's new-position
          // command forwards to the project explorer's NewPosition command with its parameter.
          var com = new DelegateCommand((p) =>
          {
            pc.Command.Execute(pc.CommandParameter);
          });

          ToolBarCommands.NewPosition = com;
        }
      }

      // Reset before any queued dispatcher work runs, so closing is possible again once this
      // handler returns.
      isWindow_Loaded = false;
    }

    private void MainWindow_Closing(object sender, CancelEventArgs e)
    {
      if (isWindow_Loaded)
      {
        e.Cancel = true;
        return;
      }

      // In this start mode the data is saved through ImbAECService without asking, and closing is
      // not cancelled. Every other mode cancels when the security question returns false.
      if (HdbData.StartProgramMode == EnumDictionary.ProgramMode.ProfiBetonKompakt)
      {
        ApplicationServices.getSingletonService<ImbAECService>().Save();
      }
      else
      {
        var loadSaveService = m_serviceProvider.GetService<ILoadSaveService>();
        e.Cancel = !loadSaveService.SecurityQuestion();
      }

      // Plug-ins are deactivated only when the close goes ahead. A missing service, a null list or
      // an empty list skips the loop.
      if (!e.Cancel)
      {
        // stop alle Plugins

        var plugService = m_serviceProvider.GetService<IPlugInService>();
        if (plugService != null && plugService.List != null && plugService.List.Count > 0)
        {
          for (int i = 0; i < plugService.List.Count; i++)
          {
            plugService.List[i].PlugIn.DeActivate();
          }
        }
      }
    }

    /// <summary>
    /// Beginnt die Berechnung für Druck und Vorschausachen
    /// </summary>
    private void startCalculation()
    {
      // Nothing is calculated when no validation summary factory is resolved. When ShouldShow is
      // true, the calculation starts only if the dialog returns true; otherwise it starts
      // directly.
      var vsf = m_serviceProvider.GetService<IValidationSummaryFactory>();
      if (vsf != null)
      {
        var dialog = vsf.CreateDialog(m_serviceProvider);
        if (dialog.ShouldShow())
        {
          if (dialog.ShowDialog() == true)
          {
            if (Calculation != null)
            {
              Calculation.Start();
            }
          }
        }
        else
        {
          if (Calculation != null)
          {
            Calculation.Start();
          }
        }
      }
    }

    /// <summary>
    /// Reads the position tracked by the PositionProvider service; preview and print check its
    /// Results.
    /// </summary>
    private ProFi.Project.HDBPosition getPosition()
    {
      return m_serviceProvider.GetService<PositionProvider>().Model;
    }

    /// <summary>
    /// Cached event args, so each property change reuses one instance instead of building it again.
    /// </summary>
    private static readonly PropertyChangedEventArgs m_inputArgs = EventExtensions.CreatePropertyChangedArgs<MainWindow>(p => p.Input);
    private static readonly PropertyChangedEventArgs m_mainMenuArgs = EventExtensions.CreatePropertyChangedArgs<MainWindow>(p => p.MainMenu);

    private readonly IServiceProvider m_serviceProvider;
    private Window m_mainWindow;

    /// <summary>
    /// Set once in the provider-based constructor and checked for null wherever they are used.
    /// </summary>
    private IPrintingService Printing;
    private ICalculationService Calculation;
    /// <summary>
    /// True only between a Calculated event and the next Cleared event. It starts false, so the
    /// first print, preview or export calculates first.
    /// </summary>
    private bool PrintCanExecute = false;
    private bool isCleared = true;
    private bool isWindow_Loaded = false;

    readonly UiWrapperCommand m_calculationCommand;
  }
}
