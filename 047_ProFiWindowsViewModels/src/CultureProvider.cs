/*
 * Exposes one thread's culture and UI culture as change-notifying properties. The setters write
 * straight to the wrapped thread and raise PropertyChanged only when the new value differs, so
 * bindings can follow a language switch.
 */
using FentaVan.Extensions;
using FentaVan.WPF.Controls;
using SellaVia.Data;
using ProFi.Windows.Commands;
using System.ComponentModel;
using System.Globalization;
using System.Threading;

namespace ProFi.Windows.ViewModels
{
  /// <summary>
  /// Hauptklasse zur Verwaltung der aktuellen Kultur (Sprache und Regionale Einstellungen).
  /// </summary>
  public sealed class CultureProvider :
    AbstractViewModel,
    ICultureProvider
  {
    #region Felder

    /// <summary>
    /// Der parent-Thread.
    /// </summary>
    private readonly Thread m_thread;

    #endregion

    #region Konstruktoren

    /// <summary>
    /// Konstruktor
    /// </summary>
    public CultureProvider()
    {
      // Reads the stored culture name, passing the calling thread's present culture name as the
      // default, and applies the result to both the culture and the UI culture of that thread.
      var cultureInfo = new CultureInfo(SellaVia.Setting.GetValue<string>("Culture", "CurrentCulture", Thread.CurrentThread.CurrentCulture.Name));

      m_thread = Thread.CurrentThread;
      m_thread.CurrentCulture = cultureInfo;
      m_thread.CurrentUICulture = cultureInfo;
    }

    #endregion

    #region Konstruktoren

    /// <summary>
    /// Konstruktor
    /// </summary>
    public CultureProvider(Thread thread)
    {
      // This constructor leaves the thread's cultures as they are; a null thread is rejected at
      // once.
      m_thread = thread.ThrowIfNull(nameof(thread));
    }

    #endregion

    #region Interface ICultureProvider

    /// <summary>
    /// Holt die aktuelle Kultur.
    /// </summary>
    public CultureInfo CurrentCulture
    {
      get { return m_thread.CurrentCulture; }
      set
      {
        if (!Equals(CurrentCulture, value))
        {
          m_thread.CurrentCulture = value;
          firePropertyChangedEvent(m_currentCultureArgs);
        }
      }
    }

    /// <summary>
    /// Holt die aktuelle UI-Kultur.
    /// </summary>
    public CultureInfo CurrentUICulture
    {
      get { return m_thread.CurrentUICulture; }
      set
      {
        if (!Equals(CurrentUICulture, value))
        {
          m_thread.CurrentUICulture = value;
          firePropertyChangedEvent(m_currentUiCultureArgs);
        }
      }
    }

    #endregion

    /// <summary>
    /// Static and shared by all instances, so these event arguments are built once.
    /// </summary>
    private static readonly PropertyChangedEventArgs m_currentCultureArgs = EventExtensions.CreatePropertyChangedArgs<CultureProvider>(o => o.CurrentCulture);
    private static readonly PropertyChangedEventArgs m_currentUiCultureArgs = EventExtensions.CreatePropertyChangedArgs<CultureProvider>(o => o.CurrentUICulture);
  }
}
