/*
 * A ribbon button that starts a data exchange from this program with another application. Create
 * takes the target's file path from the application settings and fills in the text, generator,
 * target and file. The bindings made in the constructor then copy the file into the command
 * parameter and turn it into the button image. The command runs only while that parameter is an
 * existing file and a generator is set, and it then hands the file to the exchange's command-line
 * call.
 */
using FentaVan.Bindings.Storage;
using FentaVan.Extensions;
using FentaVan.Extensions.Windows;
using FentaVan.WPF.Controls;
using SellaVia.Globalization;
using System.ComponentModel;
using System.Configuration;
using System.Drawing;
using System.IO;

namespace ProFi.Windows.ViewModels
{
  /// <summary>
  /// Hilfsklasse für die Buttongenerierung im Ribbonmenu.
  /// </summary>
  public class DataExchangeButton : RadRibbonButtonViewModel
  {
    #region Felder

    /// <summary>
    /// Holds the two one-way bindings from File that the constructor creates.
    /// </summary>
    private readonly BindingCollection m_bindings;
    private FileInfo m_file;
    /// <summary>
    /// Die Anwendung, die Daten abholen soll.
    /// </summary>
    private Pririra.Exchange.EApplication m_targetApplication;
    /// <summary>
    /// Der Datengenerator.
    /// </summary>
    private ExchangeGenerator m_generator;

    #endregion

    #region Konstruktoren

    /// <summary>
    /// Konstruktor
    /// </summary>
    public DataExchangeButton()
    {
      m_bindings = new BindingCollection();

      Command = new DelegateCommand(Execute, CanExecute);

      // The command gets the file through CommandParameter rather than reading File itself, so
      // CanExecute and Execute work on the bound value.
      m_bindings.AddOneWay<object>(() => File, () => CommandParameter);
      m_bindings.AddOneWay<FileInfo, object>(() => File, () => Image, ConvertToImage);
    }

    #endregion

    #region Methoden

    /// <summary>
    /// Holt oder setzt den Parameter für Command.
    /// </summary>
    public FileInfo File
    {
      get { return m_file; }
      set
      {
        if (m_file != value)
        {
          m_file = value;
          firePropertyChangedEvent(m_fileArgs);
        }
      }
    }

    /// <summary>
    /// Holt oder setzt die Ziel-Anwendung
    /// </summary>
    public Pririra.Exchange.EApplication TargetApplication
    {
      get { return m_targetApplication; }
      set
      {
        if (!Equals(m_targetApplication, value))
        {
          m_targetApplication = value;
          firePropertyChangedEvent(m_targetApplicationArgs);
        }
      }
    }

    /// <summary>
    /// Holt oder setzt den Datengenerator.
    /// </summary>
    public ExchangeGenerator Generator
    {
      get { return m_generator; }
      set
      {
        if (m_generator != value)
        {
          m_generator = value;
          firePropertyChangedEvent(m_generatorArgs);
        }
      }
    }

    /// <summary>
    /// Erzeugt einen DataExchange-Button.
    /// </summary>
    /// <param name="exchangeTarget">Die Zielapplikation.</param>
    /// <param name="generator">Der Datengenerator.</param>
    /// <returns>Der erzeugte Button.</returns>
    public static DataExchangeButton Create(Pririra.Exchange.EApplication exchangeTarget, ExchangeGenerator generator)
    {
      FileInfo fileInfo = null;
      // Only FiMo and BrariTor have a configured path; any other target leaves fileInfo null and the
      // Text line below throws.
      if (exchangeTarget == Pririra.Exchange.EApplication.FiMo)
      {
        fileInfo = new FileInfo(ConfigurationManager.AppSettings["DataExchange.FiMo"]);
      }
      else if (exchangeTarget == Pririra.Exchange.EApplication.BrariTor)
      {
        fileInfo = new FileInfo(ConfigurationManager.AppSettings["DataExchange.BrariTor"]);
      }
      // The button text is the file name without its extension: a configured path ending in
      // Tool.exe gives the text Tool.
      return new DataExchangeButton()
      {
        Text = Path.GetFileNameWithoutExtension(fileInfo.FullName),
        Generator = generator.ThrowIfNull(nameof(generator)),
        TargetApplication = exchangeTarget,
        File = fileInfo,
      };
    }

    /// <summary>
    /// Returns the file's icon as an image source when the file exists, and disposes the icon once
    /// it is converted. Otherwise, including for a null file, it returns the pack URI string of the
    /// warning image.
    /// </summary>
    private object ConvertToImage(FileInfo file)
    {
      object defaultValue = "/ProFi.Windows.Controls;component/Images/Validation/warning.png";
      if (file != null && file.Exists)
      {
        using (var icon = file.GetIcon())
        {
          defaultValue = icon.ToImageSource();
        }
        return defaultValue;
      }
      else
      {
        return defaultValue;
      }
    }

    private bool CanExecute(object parameter)
    {
      // The type test accepts FileInfo and any subtype; an unset generator or a path that does not
      // exist disables the button.
      return parameter != null
          && typeof(FileInfo).IsAssignableFrom(parameter.GetType())
          && ((FileInfo)parameter).Exists
          && Generator != null;
    }

    private void Execute(object parameter)
    {
      var fileInfo = (FileInfo)parameter;
      // This program is always the source application; the target and generator come from the
      // button's properties.
      Pririra.Exchange.DataExchange.Create(Pririra.Exchange.EApplication.ProFi, TargetApplication, Generator)
                                    .ToCommandLine(fileInfo);
    }

    #endregion

    /// <summary>
    /// Built once and shared by all buttons.
    /// </summary>
    private static readonly PropertyChangedEventArgs m_fileArgs = EventExtensions.CreatePropertyChangedArgs<DataExchangeButton>(o => o.File);
    private static readonly PropertyChangedEventArgs m_targetApplicationArgs = EventExtensions.CreatePropertyChangedArgs<DataExchangeButton>(o => o.TargetApplication);
    private static readonly PropertyChangedEventArgs m_generatorArgs = EventExtensions.CreatePropertyChangedArgs<DataExchangeButton>(o => o.Generator);
  }
}
