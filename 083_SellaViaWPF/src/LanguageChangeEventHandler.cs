using System.Globalization;

namespace SellaVia.WPF.Controlls
{
    /// <summary>
    /// Raised after a language change with the culture now in effect and the one before it.
    /// </summary>
    public delegate void LanguageChangeEventHandler(object sender, CultureInfo newCulture, CultureInfo oldCulture);
}
