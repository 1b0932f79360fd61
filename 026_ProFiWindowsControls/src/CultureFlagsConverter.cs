/*
 * Maps a culture to a flag string for WPF bindings. Convert accepts a CultureInfo, a culture-name
 * string, or any other object through its ToString. All three routes reach the string overload,
 * which looks the name up in a fixed table of Flags_32x24 members. Null input yields null, and a
 * name not in the table yields an empty string. ConvertBack is not supported.
 */
using System;
using System.Windows.Data;
using System.Globalization;
using SellaVia.Design.Images.Media;

namespace ProFi.Windows.Controls
{
    [ValueConversion(typeof(CultureInfo), typeof(string))]
    [ValueConversion(typeof(string), typeof(string))]
    internal class CultureFlagsConverter : IValueConverter
    {
        public object Convert(object value, Type targetType, object parameter, CultureInfo culture)
        {
            if (value == null)
            {
                return null;
            }

            // IsAssignableFrom also sends subclasses of CultureInfo here, so they resolve by their
            // Name.
            if (typeof(CultureInfo).IsAssignableFrom(value.GetType()))
            {
                return Convert((CultureInfo) value);

            }
            if (typeof(string).IsAssignableFrom(value.GetType()))
            {
                return Convert((string)value);
            }
            return Convert(value.ToString());
        }

        public object ConvertBack(object value, Type targetType, object parameter, CultureInfo culture)
        {
            throw new NotSupportedException();
        }

        public string Convert(CultureInfo culture)
        {
            return Convert(culture.Name);
        }

        /// <summary>
        /// Matching is exact and case-sensitive on full culture names, so "de-DE" maps but "de" and
        /// "de-de" fall to the default. The three Swiss culture names share one flag.
        /// </summary>
        public string Convert(string culture)
        {
            switch (culture)
            {
                case "de-DE":
                    return Flags_32x24.GER;                
                case "de-AT":
                    return Flags_32x24.A; 
                case "en-US":
                    return Flags_32x24.USA; 
                case "en-GB":
                    return Flags_32x24.GBR; 
                case "sv-SE":
                    return Flags_32x24.SWE;
                case "pl-PL":
                    return Flags_32x24.PL;
                case "nl-NL":
                    return Flags_32x24.NL;
                case "nl-BE":
                    return Flags_32x24.BE_NL;
                case "nb-NO":
                    return Flags_32x24.NOR;
                case "fr-BE":
                    return Flags_32x24.BE_FR;
                case "it-CH":
                case "fr-CH":
                case "de-CH":
                    return Flags_32x24.Swiss;
                case "fr-FR":
                    return Flags_32x24.FRA;
                case "it-IT":
                    return Flags_32x24.ITA;
                case "cs-CZ":
                    return Flags_32x24.CSR;
                // An empty string rather than null keeps unknown cultures distinct from a null
                // input.
                default:
                    return string.Empty;
            }
        }
    }
}
