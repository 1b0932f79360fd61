using System.Globalization;

namespace SellaVia.Globalization
{
    /// <summary>
    /// A culture with the name the language menu shows for it.
    /// </summary>
    public class CultureInfoDisplayItem
    {
        public CultureInfoDisplayItem(CultureInfo cultureInfo, string displayName)
        {
            CultureInfo = cultureInfo;
            DisplayName = displayName;
        }

        public CultureInfo CultureInfo { get; }

        public string DisplayName { get; }

        public override string ToString() => DisplayName;
    }
}
