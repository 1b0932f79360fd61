/*
 * Backs the application's ribbon and backstage menu in a WPF binding layer. It exposes localized
 * captions, print and parts-list commands, a design-code picker, a UI-language list with flags,
 * ten mutually exclusive load-case toggles and data-exchange buttons. The service-provider
 * constructor wires it up: it subscribes to the load/save service to keep the window title and
 * selected ribbon tab current, attaches to the view controller, and reads the current model as the
 * position that the design-code and case properties read and write. Notifications come back in
 * through ModelPropertyChanged and the language command's Executed event, which re-raise
 * PropertyChanged so bound controls re-read their values.
 */
using Pririra.Exchange;
using ProFi.Contracts;
using FentaVan.Extensions;
using FentaVan.IO;
using FentaVan.WPF.Controls;
using SellaVia.Common;
using SellaVia.Design;
using SellaVia.Globalization;
using SellaVia.Update.Contracts;
using SellaVia.WPF.Controlls;
using ProFi.External;
using ProFi.Project;
using ProFi.Windows.Commands;
using ProFi.Windows.ViewModels.Contracts;
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Drawing;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Linq.Expressions;
using System.Reflection;
using System.Threading;
using System.Windows;
using System.Windows.Interop;
using System.Windows.Media;
using System.Windows.Media.Imaging;

namespace ProFi.Windows.ViewModels
{
  public class MainMenu : AbstractControlViewModel, IView
  {
    private bool m_isBackstageOpen;
    private string m_title;
    private ILoadSaveService m_loadSaveService;
    private int radRibbonViewSelectedIndex;
    /// <summary>
    /// Initialized at declaration, so CountryList is an empty list, not null, when the
    /// parameterless constructor is used or in design mode.
    /// </summary>
    private IList<Country> m_countries = new List<Country>();
    private IDesignCodeService designCodeService;
    private IPosition position;
    private IViewController viewController;
    /// <summary>
    /// Each of these argument objects is built once per property from a lambda naming that
    /// property, and is reused for every notification instead of being allocated per change.
    /// </summary>
    private static readonly PropertyChangedEventArgs m_isBackstageOpenArgs = ((Expression<Func<MainMenu, object>>) (p => p.IsBackstageOpen)).CreatePropertyChangedArgs<MainMenu>();
    private static readonly PropertyChangedEventArgs m_titleArgs = ((Expression<Func<MainMenu, object>>) (p => p.Title)).CreatePropertyChangedArgs<MainMenu>();
    private static readonly PropertyChangedEventArgs m_radRibbonViewSelectedIndexArgs = ((Expression<Func<MainMenu, object>>) (p => p.RadRibbonViewSelectedIndex)).CreatePropertyChangedArgs<MainMenu>();
    private static readonly PropertyChangedEventArgs m_SelectedDesignCodeArgs = ((Expression<Func<MainMenu, object>>) (p => p.SelectedDesignCode)).CreatePropertyChangedArgs<MainMenu>();
    private ILanguageChangeCommand m_languageChangeCommand;
    private static readonly PropertyChangedEventArgs m_IsCase1Args = ((Expression<Func<MainMenu, object>>) (p => p.IsCase1)).CreatePropertyChangedArgs<MainMenu>();
    private static readonly PropertyChangedEventArgs m_IsCase2Args = ((Expression<Func<MainMenu, object>>) (p => p.IsCase2)).CreatePropertyChangedArgs<MainMenu>();
    private static readonly PropertyChangedEventArgs m_IsCase3Args = ((Expression<Func<MainMenu, object>>) (p => p.IsCase3)).CreatePropertyChangedArgs<MainMenu>();
    private static readonly PropertyChangedEventArgs m_IsCase4Args = ((Expression<Func<MainMenu, object>>) (p => p.IsCase4)).CreatePropertyChangedArgs<MainMenu>();
    private static readonly PropertyChangedEventArgs m_IsCase5Args = ((Expression<Func<MainMenu, object>>) (p => p.IsCase5)).CreatePropertyChangedArgs<MainMenu>();
    private static readonly PropertyChangedEventArgs m_IsCase6Args = ((Expression<Func<MainMenu, object>>) (p => p.IsCase6)).CreatePropertyChangedArgs<MainMenu>();
    private static readonly PropertyChangedEventArgs m_IsCase7Args = ((Expression<Func<MainMenu, object>>) (p => p.IsCase7)).CreatePropertyChangedArgs<MainMenu>();
    private static readonly PropertyChangedEventArgs m_IsCase8Args = ((Expression<Func<MainMenu, object>>) (p => p.IsCase8)).CreatePropertyChangedArgs<MainMenu>();
    private static readonly PropertyChangedEventArgs m_IsCase9Args = ((Expression<Func<MainMenu, object>>) (p => p.IsCase9)).CreatePropertyChangedArgs<MainMenu>();
    private static readonly PropertyChangedEventArgs m_IsCase10Args = ((Expression<Func<MainMenu, object>>) (p => p.IsCase10)).CreatePropertyChangedArgs<MainMenu>();
    private readonly ObservableCollection<DataExchangeButton> m_exchangeButtons;

    /// <summary>
    /// Creates only the empty exchange-button collection; ServiceProvider, the services, the
    /// position and the commands all stay null, so members that dereference them cannot be used on
    /// an instance built this way.
    /// </summary>
    public MainMenu() => this.m_exchangeButtons = new ObservableCollection<DataExchangeButton>();

    public MainMenu(IServiceProvider serviceProvider)
    {
      this.ServiceProvider = serviceProvider.ThrowIfNull(nameof (serviceProvider));
      // The load/save service is obtained and subscribed before SetWindowText runs, so the first
      // title can already include the file name of a loaded file.
      this.m_loadSaveService = Factory.GetLoadSaveService();
      this.m_loadSaveService.PropertyChanged += new PropertyChangedEventHandler(this.loadSaveService_PropertyChanged);
      this.SetWindowText();
      // When the default value of the designer's IsInDesignMode property is true, construction
      // stops here, leaving the language command, country list, design-code service, view
      // controller, position, commands and exchange buttons unset.
      if ((bool) DependencyPropertyDescriptor.FromProperty(DesignerProperties.IsInDesignModeProperty, typeof (FrameworkElement)).Metadata.DefaultValue)
        return;
      ApplicationCommands service = serviceProvider.GetService<ApplicationCommands>();
      this.LanguageChangeCommand = service?.LanguageChangeCommand;
      this.InitializeCountries();
      this.designCodeService = this.ServiceProvider.GetService<IDesignCodeService>();
      this.viewController = this.ServiceProvider.GetService<IViewController>();
      // Attach runs before Model is read; if the model is not an IPosition, position stays null,
      // and the IsCaseN getters then report false.
      this.viewController.Attach(this);
      this.position = this.viewController.Model as IPosition;
      // Both commands resolve their service only when executed, and the null-conditional call
      // means a missing service makes the command do nothing; PartsList passes its command
      // parameter through to Show.
      this.PageSettings = new DelegateCommand(p => this.ServiceProvider.GetService<IPrintingService>()?.PageSettings());
      this.PartsList = new DelegateCommand(p => this.ServiceProvider.GetService<IPartsListManager>()?.Show(p));
      // One ExchangeGenerator is shared by both buttons, so both build their exchange data from
      // the same service provider.
      ExchangeGenerator exchangeGenerator = new ExchangeGenerator(serviceProvider);
      this.m_exchangeButtons = new ObservableCollection<DataExchangeButton>();
      this.m_exchangeButtons.Add(DataExchangeButton.Create(EApplication.FiMo, exchangeGenerator));
      this.m_exchangeButtons.Add(DataExchangeButton.Create(EApplication.BrariTor, exchangeGenerator));
    }

    /// <summary>
    /// Caption properties read the localized text on every get, so after a language change a
    /// refresh of bindings yields the new strings without any stored state.
    /// </summary>
    public string Open => Text.Open;

    public string Print => Text.Print;

    /// <summary>
    /// Joins two localized words with a slash, for example "Calculation / Preview" in an English
    /// UI.
    /// </summary>
    public string PrintPreview => Text.Calculation + " / " + Text.Preview;

    public string Save => Text.Save;

    public string SaveAs => Text.SaveAs;

    public string Recent => Text.Recent;

    public string New => Text.New;

    public string Help => Text.Help;

    public string Exit => Text.Exit;

    public string Info => Text.Info;

    public string Tools => Text.Tools;

    public string PlugIns => Text.PlugIns;

    public string CalculationBase_Description => Text.CalculationBase;

    public string Language_Description => Text.Language;

    public string Template => Properties.Resources.Template;

    public DelegateCommand PageSettings { get; private set; }

    public DelegateCommand PartsList { get; private set; }

    public string CaseOfColumnRadRibbonGroup => Properties.Resources.CaseOfColumn;

    /// <summary>
    /// Inserts the case number as text into the localized format string, for example "1" for the
    /// first case; the ten descriptions differ only in that number.
    /// </summary>
    public string Case1_Description => string.Format(Properties.Resources.Case_Format, "1");

    public string Case2_Description => string.Format(Properties.Resources.Case_Format, "2");

    public string Case3_Description => string.Format(Properties.Resources.Case_Format, "3");

    public string Case4_Description => string.Format(Properties.Resources.Case_Format, "4");

    public string Case5_Description => string.Format(Properties.Resources.Case_Format, "5");

    public string Case6_Description => string.Format(Properties.Resources.Case_Format, "6");

    public string Case7_Description => string.Format(Properties.Resources.Case_Format, "7");

    public string Case8_Description => string.Format(Properties.Resources.Case_Format, "8");

    public string Case9_Description => string.Format(Properties.Resources.Case_Format, "9");

    public string Case10_Description => string.Format(Properties.Resources.Case_Format, "10");

    public string PageSettings_Description => Text.PageSettings;

    public string Preview_Description => Text.Preview;

    public string Print_Description => Text.Print;

    public string PartsList_Description => Text.PartsList;

    public string PrintExport_Description => Text.PrintExport;

    public IServiceProvider ServiceProvider { get; private set; }

    /// <summary>
    /// Like the other settable properties here, the setter raises PropertyChanged only when the
    /// value actually changes, so rebinding the same value causes no extra notifications.
    /// </summary>
    public bool IsBackstageOpen
    {
      get => this.m_isBackstageOpen;
      set
      {
        if (object.Equals(this.m_isBackstageOpen, value))
          return;
        this.m_isBackstageOpen = value;
        this.firePropertyChangedEvent(MainMenu.m_isBackstageOpenArgs);
      }
    }

    public string Title
    {
      get => this.m_title;
      set
      {
        if (string.Equals(this.m_title, value))
          return;
        this.m_title = value;
        this.firePropertyChangedEvent(MainMenu.m_titleArgs);
      }
    }

    public int RadRibbonViewSelectedIndex
    {
      get => this.radRibbonViewSelectedIndex;
      set
      {
        if (this.radRibbonViewSelectedIndex == value)
          return;
        this.radRibbonViewSelectedIndex = value;
        this.firePropertyChangedEvent(MainMenu.m_radRibbonViewSelectedIndexArgs);
      }
    }

    /// <summary>
    /// Lists only enabled codes; Cast throws if any available code does not implement
    /// IHDBDesignCode, and the property needs designCodeService to have been set by the full
    /// constructor.
    /// </summary>
    public IEnumerable<IHDBDesignCode> DesignCodes => this.designCodeService.AvailableCodes.Cast<IHDBDesignCode>().Where(n => n.Enabled);

    public IHDBDesignCode SelectedDesignCode
    {
      // The getter casts the service's current code to DesignCode, so it reflects the service
      // rather than the position.
      get => (DesignCode) this.designCodeService.Code;
      set
      {
        // value must not be null; when the position already holds the chosen ID nothing happens,
        // otherwise the service is switched first and then the position is updated. No
        // notification is raised here; SelectedDesignCode is re-announced when
        // ModelPropertyChanged receives "Common.DesignCode".
        if (this.position.Common.DesignCode == value.ID)
          return;
        this.designCodeService.SetCodeAsString(value.ID);
        this.position.Common.DesignCode = value.ID;
      }
    }

    public IList<Country> CountryList => this.m_countries;

    public ILanguageChangeCommand LanguageChangeCommand
    {
      get => this.m_languageChangeCommand;
      protected set
      {
        // Assigning the same instance is a no-op; otherwise the handler is detached from the old
        // command before attaching to the new one, so this view model never stays subscribed to a
        // replaced command and never subscribes twice.
        if (value == this.m_languageChangeCommand)
          return;
        if (this.m_languageChangeCommand != null)
          this.m_languageChangeCommand.Executed -= new LanguageChangeEventHandler(this.OnLanguageChanged);
        this.m_languageChangeCommand = value;
        if (this.m_languageChangeCommand == null)
          return;
        this.m_languageChangeCommand.Executed += new LanguageChangeEventHandler(this.OnLanguageChanged);
      }
    }

    private void OnLanguageChanged(
      object sender,
      CultureInfo newCulture,
      CultureInfo oldCulture)
    {
      // An empty property name tells WPF bindings that every property may have changed, so all
      // localized captions and the culture name are read again after a language switch.
      this.firePropertyChangedEvent(new PropertyChangedEventArgs(string.Empty));
    }

    public string CurrentCulture => Thread.CurrentThread.CurrentUICulture.Name;

    private void InitializeCountries()
    {
      LanguageCollector languageCollector = new LanguageCollector();
      int index = 0;
      // Entries are built with native display names; the out index is not used further here.
      CultureInfoDisplayItem[] languages = languageCollector.GetLanguages(LanguageCollector.LanguageNameDisplay.NativeName, out index);
      string name = Thread.CurrentThread.CurrentCulture.Name;
      ImageSource imageSource = null;
      for (int i = 0; i <= languages.Length - 1; ++i)
      {
        // Only culture names containing a hyphen are considered, so "de-DE" passes while a neutral
        // "de" is skipped.
        if (languages[i].CultureInfo.Name.IndexOf("-") > -1)
        {
          imageSource = MainMenu.loadBitmap((Bitmap) languageCollector.GetNationalFlag(languages[i].CultureInfo));
          if (imageSource == null)
          {
            Bitmap source = new Bitmap(16, 16);
            Graphics.FromImage(source).Clear(System.Drawing.Color.White);
            imageSource = MainMenu.loadBitmap(source);
          }
          // A culture is added only if it appears in ProgramProperties.UI_Languages, so the list
          // holds the supported specific cultures in the order the collector returned them.
          if (ProgramProperties.UI_Languages.Contains(languages[i].CultureInfo.Name))
            this.m_countries.Add(new Country(languages[i].CultureInfo, languages[i].DisplayName, imageSource));
        }
      }
    }

    /// <summary>
    /// Converts a GDI+ bitmap to a WPF BitmapSource through its HBITMAP handle; a null bitmap
    /// yields null, which the caller treats as "no flag".
    /// </summary>
    private static BitmapSource loadBitmap(Bitmap source)
    {
      return source != null ? Imaging.CreateBitmapSourceFromHBitmap(source.GetHbitmap(), IntPtr.Zero, System.Windows.Int32Rect.Empty, BitmapSizeOptions.FromEmptyOptions()) : null;
    }

    public bool IsCase1
    {
      // Reads as false when there is no position, so toggles render unchecked until a model is
      // available.
      get => this.position != null && this.position.Common.UnitCase == 1;
      set
      {
        // A false assignment, as sent when another toggle in the group becomes checked, is
        // ignored; only a true assignment sets the unit case. The setter needs a non-null
        // position, and it raises only this flag's change, while the other nine are refreshed when
        // ModelPropertyChanged receives "Common.UnitCase".
        if (!value)
          return;
        this.position.Common.UnitCase = 1;
        this.firePropertyChangedEvent(MainMenu.m_IsCase1Args);
      }
    }

    public bool IsCase2
    {
      get => this.position != null && this.position.Common.UnitCase == 2;
      set
      {
        if (!value)
          return;
        this.position.Common.UnitCase = 2;
        this.firePropertyChangedEvent(MainMenu.m_IsCase2Args);
      }
    }

    public bool IsCase3
    {
      get => this.position != null && this.position.Common.UnitCase == 3;
      set
      {
        if (!value)
          return;
        this.position.Common.UnitCase = 3;
        this.firePropertyChangedEvent(MainMenu.m_IsCase3Args);
      }
    }

    public bool IsCase4
    {
      get => this.position != null && this.position.Common.UnitCase == 4;
      set
      {
        if (!value)
          return;
        this.position.Common.UnitCase = 4;
        this.firePropertyChangedEvent(MainMenu.m_IsCase4Args);
      }
    }

    public bool IsCase5
    {
      get => this.position != null && this.position.Common.UnitCase == 5;
      set
      {
        if (!value)
          return;
        this.position.Common.UnitCase = 5;
        this.firePropertyChangedEvent(MainMenu.m_IsCase5Args);
      }
    }

    public bool IsCase6
    {
      get => this.position != null && this.position.Common.UnitCase == 6;
      set
      {
        if (!value)
          return;
        this.position.Common.UnitCase = 6;
        this.firePropertyChangedEvent(MainMenu.m_IsCase6Args);
      }
    }

    public bool IsCase7
    {
      get => this.position != null && this.position.Common.UnitCase == 7;
      set
      {
        if (!value)
          return;
        this.position.Common.UnitCase = 7;
        this.firePropertyChangedEvent(MainMenu.m_IsCase7Args);
      }
    }

    public bool IsCase8
    {
      get => this.position != null && this.position.Common.UnitCase == 8;
      set
      {
        if (!value)
          return;
        this.position.Common.UnitCase = 8;
        this.firePropertyChangedEvent(MainMenu.m_IsCase8Args);
      }
    }

    public bool IsCase9
    {
      get => this.position != null && this.position.Common.UnitCase == 9;
      set
      {
        if (!value)
          return;
        this.position.Common.UnitCase = 9;
        this.firePropertyChangedEvent(MainMenu.m_IsCase9Args);
      }
    }

    public bool IsCase10
    {
      get => this.position != null && this.position.Common.UnitCase == 10;
      set
      {
        if (!value)
          return;
        this.position.Common.UnitCase = 10;
        this.firePropertyChangedEvent(MainMenu.m_IsCase10Args);
      }
    }

    /// <summary>
    /// True only when the program was started in External mode.
    /// </summary>
    public bool IsMBControled => HdbData.StartProgramMode == ProFi.Contracts.EnumDictionary.ProgramMode.External;

    /// <summary>
    /// Load-case selection is disabled in External mode and in BrariTor mode.
    /// </summary>
    public bool IsCasesEnabled => !this.IsMBControled && HdbData.StartProgramMode != ProFi.Contracts.EnumDictionary.ProgramMode.BrariTor;

    /// <summary>
    /// Holds the FiMo and BrariTor buttons added by the service-provider constructor, and is empty
    /// when the parameterless constructor is used.
    /// </summary>
    public ObservableCollection<DataExchangeButton> ExchangeButtons => this.m_exchangeButtons;

    private void SetWindowText()
    {
      // Reads the description of the entry assembly; this requires an AssemblyDescriptionAttribute
      // to be present, since element 0 of the result is taken.
      string description = ((AssemblyDescriptionAttribute) Assembly.GetEntryAssembly().GetCustomAttributes(typeof (AssemblyDescriptionAttribute), false)[0]).Description;
      this.Title = "ProFi " + description;
      FileInfo fileInfo;
      // The file name is appended only when the service exists, its file name is non-empty and
      // that file exists on disk, giving for instance "ProFi <description>, beam.pfi"; otherwise
      // the title is just the product text.
      if (this.m_loadSaveService == null || this.m_loadSaveService.FileName.Length <= 0 || !(fileInfo = new FileInfo(this.m_loadSaveService.FileName)).Exists)
        return;
      this.Title = this.Title + ", " + fileInfo.Name;
    }

    private void loadSaveService_PropertyChanged(
      object sender,
      PropertyChangedEventArgs e)
    {
      string propertyName = e.PropertyName;
      // "IsFileLoad" resets the ribbon to its first tab and leaves the title alone; "FileName" and
      // "FileWasSavedAs" rebuild the title; all other properties are ignored.
      if (!(propertyName == "IsFileLoad"))
      {
        if (!(propertyName == "FileName") && !(propertyName == "FileWasSavedAs"))
          return;
      }
      else
      {
        this.RadRibbonViewSelectedIndex = 0;
        return;
      }
      this.SetWindowText();
    }

    /// <summary>
    /// Translates model change names into this view model's notifications so the bound menu
    /// controls re-read their state.
    /// </summary>
    public void ModelPropertyChanged(object sender, PropertyChangedEventArgs e)
    {
      switch (e.PropertyName)
      {
        case "IModel":
          // Replacing the model re-reads the position, here as an HDBPosition; a model of another
          // type leaves position null, so every IsCaseN getter reports false. Afterwards the
          // design code and all ten case flags are re-announced because each depends on the new
          // position.
          this.position = this.viewController.Model as HDBPosition;
          this.firePropertyChangedEvent(MainMenu.m_SelectedDesignCodeArgs);
          this.firePropertyChangedEvent(MainMenu.m_IsCase1Args);
          this.firePropertyChangedEvent(MainMenu.m_IsCase2Args);
          this.firePropertyChangedEvent(MainMenu.m_IsCase3Args);
          this.firePropertyChangedEvent(MainMenu.m_IsCase4Args);
          this.firePropertyChangedEvent(MainMenu.m_IsCase5Args);
          this.firePropertyChangedEvent(MainMenu.m_IsCase6Args);
          this.firePropertyChangedEvent(MainMenu.m_IsCase7Args);
          this.firePropertyChangedEvent(MainMenu.m_IsCase8Args);
          this.firePropertyChangedEvent(MainMenu.m_IsCase9Args);
          this.firePropertyChangedEvent(MainMenu.m_IsCase10Args);
          break;
        case "Common.DesignCode":
          this.firePropertyChangedEvent(MainMenu.m_SelectedDesignCodeArgs);
          break;
        case "Common.UnitCase":
          // A unit-case change affects which one of the ten toggles reads true, so all ten are
          // raised rather than only the new one.
          this.firePropertyChangedEvent(MainMenu.m_IsCase1Args);
          this.firePropertyChangedEvent(MainMenu.m_IsCase2Args);
          this.firePropertyChangedEvent(MainMenu.m_IsCase3Args);
          this.firePropertyChangedEvent(MainMenu.m_IsCase4Args);
          this.firePropertyChangedEvent(MainMenu.m_IsCase5Args);
          this.firePropertyChangedEvent(MainMenu.m_IsCase6Args);
          this.firePropertyChangedEvent(MainMenu.m_IsCase7Args);
          this.firePropertyChangedEvent(MainMenu.m_IsCase8Args);
          this.firePropertyChangedEvent(MainMenu.m_IsCase9Args);
          this.firePropertyChangedEvent(MainMenu.m_IsCase10Args);
          break;
      }
    }

    private void DoExchangeToBrariTor(object parameter)
    {
      EApplication source = EApplication.ProFi;
      EApplication target = EApplication.BrariTor;
      ExchangeGenerator dataGenerator = new ExchangeGenerator(this.ServiceProvider);
      DataExchange.Create(source, target, dataGenerator).ToCommandLine("BrariTor-trunk\\bin\\Debug\\BrariTor.exe");
    }
  }
}
