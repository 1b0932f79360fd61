using System;
using System.Drawing;
using System.Globalization;
using System.Linq;
using System.Threading;

namespace SellaVia.Globalization
{
    /// <summary>
    /// The specific cultures of the machine, named in the way asked for, and the flag of each culture's country.
    /// </summary>
    public class LanguageCollector
    {
        public enum LanguageNameDisplay
        {
            NativeName,
            EnglishName,
            DisplayName
        }

        /// <summary>
        /// All specific cultures sorted by the shown name; index is the position of the current UI culture (-1 if absent).
        /// </summary>
        public CultureInfoDisplayItem[] GetLanguages(LanguageNameDisplay nameDisplay, out int index)
        {
            var items = CultureInfo.GetCultures(CultureTypes.SpecificCultures)
                .Select(c => new CultureInfoDisplayItem(c, nameDisplay == LanguageNameDisplay.NativeName ? c.NativeName
                    : nameDisplay == LanguageNameDisplay.EnglishName ? c.EnglishName : c.DisplayName))
                .OrderBy(i => i.DisplayName, StringComparer.CurrentCulture)
                .ToArray();
            var current = Thread.CurrentThread.CurrentUICulture.Name;
            index = Array.FindIndex(items, i => i.CultureInfo.Name == current);
            return items;
        }

        /// <summary>
        /// The country flag of a culture: the program ships no flag images, so each is a blank 32 x 24 placeholder.
        /// </summary>
        public Image GetNationalFlag(CultureInfo cultureInfo)
        {
            var flag = new Bitmap(32, 24);
            using (var g = Graphics.FromImage(flag))
                g.Clear(Color.White);
            return flag;
        }
    }
}
