using System;
using System.ComponentModel;

namespace ProFi.Windows.ViewModels
{
  /// <summary>
  /// ist eine Sammelkiste für alle statischen Funktionalitäten aller ViewModels,
  /// aber keine Wrapper für Binding in XAML.
  /// </summary>
  static class OutSource
  {
    /// <summary>
    /// Imagepfad zu den "openWindow.png" verwendet die Buttons im Label, 
    /// dass diese sich in dem Layout öffnen
    /// </summary>
    public const string DetailInputImageSource = "pack://application:,,,/Profi.Windows.Controls;component/Images/openWindow.png";

    /// <summary>
    /// Default-Converter vom AuftragP-Projekt
    /// Quelle siehe HD-Programmierkonventionen - Konvertierer mit einem Wrapper
    /// </summary>
    /// <typeparam name="SourceType">Quell Datentyp</typeparam>
    /// <typeparam name="TargetType">Ziel Datentyp</typeparam>
    /// <param name="source">zu konvertierendes Objekt</param>
    /// <returns></returns>
    public static TargetType DefaultConverter<SourceType, TargetType>(SourceType source)
    {
      // Tries the target type's converter first, then the source type's converter; if neither
      // supports the pair, an ArgumentException is thrown.
      var tcToTarget = TypeDescriptor.GetConverter(typeof(TargetType));
      if (tcToTarget.CanConvertFrom(typeof(SourceType)))
      {
        // von->nach Konvertierung durchführen
        return (TargetType)tcToTarget.ConvertFrom(source);
      }

      var tcFromSource = TypeDescriptor.GetConverter(typeof(SourceType));
      if (tcFromSource.CanConvertTo(typeof(TargetType)))
      {
        // Extrawurst muss es ja immer geben (-:
        return (TargetType)tcFromSource.ConvertTo(source, typeof(TargetType));
      }

      // keine Konvertierung möglich
      throw new ArgumentException("Standardkonvertierung kann nicht durchgeführt werden.", nameof(source));
    }

    /// <summary>
    /// um von Labelwert das Stringformat in int Format umzuwandeln
    /// </summary>
    /// <param name="text"></param>
    /// <returns></returns>
    public static int TextToIntegerConverter(string text)
    {
      // Text that is null, empty or not an integer yields 0, so a parse failure cannot be told
      // apart from a real 0.
      int result = 0;
      // int.TryParse uses the current culture's number format and rejects values outside the int
      // range, which also yield 0.
      int.TryParse(text, out result);
      return result;
    }

    /// <summary>
    /// um von Labelwert das Stringformat in int Format umzuwandeln
    /// </summary>
    /// <param name="text"></param>
    /// <returns></returns>
    public static double TextToDoubleConverter(string text)
    {
      // Text that cannot be parsed yields 0.0; parsing follows the current culture, so the decimal
      // separator depends on the system settings.
      double result = 0;
      double.TryParse(text, out result);
      return result;
    }
  }
}
