/*
 * Maps a design code to a flag string for WPF bindings, in the same way as the culture converter.
 * An IHDBDesignCode is reduced to its ID, a string is used directly, and any other object is
 * turned into a string by ToString. The resulting code is then looked up in a fixed table. Null
 * input yields null, unknown codes yield an empty string, and ConvertBack throws
 * NotSupportedException.
 */
using System;
using System.Windows.Data;
using System.Globalization;
using SellaVia.Design.Images.Media;
using ProFi.Contracts;

namespace ProFi.Windows.Controls
{
    [ValueConversion(typeof(IHDBDesignCode), typeof(string))]
    [ValueConversion(typeof(string), typeof(string))]
    internal class DesignCodeFlagsConverter : IValueConverter
    {
        public object Convert(object value, Type targetType, object parameter, CultureInfo culture)
        {
            if (value == null)
            {
                return null;
            }

            if (typeof(IHDBDesignCode).IsAssignableFrom(value.GetType()))
            {
                return Convert((IHDBDesignCode)value);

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

        /// <summary>
        /// Passing null straight to this overload throws when ID is read. The object overload
        /// returns null before it reaches here.
        /// </summary>
        public string Convert(IHDBDesignCode designCode)
        {
            return Convert(designCode.ID);
        }

        /// <summary>
        /// Matching is exact and case-sensitive, spaces included, so each spelling of one standard
        /// needs its own case. For example, "SIA 262:2013 03", "SIA 262:2013", "SIA 262 03" and
        /// "SIA 262" all return the Swiss flag.
        /// </summary>
        public string Convert(string designCode)
        {
            switch (designCode)
            {
                // Plain "ETA" maps to the EU flag, while longer codes such as "ETAD" or "ETANOR"
                // map to single-country flags.
                case "ETA":
                    return Flags_32x24.EU;                
                case "ETAD": 
                    return Flags_32x24.GER;                
                case "ETANOR": 
                    return Flags_32x24.NOR;                
                case "ETAA": 
                    return Flags_32x24.A; 
                case "HDB + DIN 1045-1": 
                    return Flags_32x24.GER;
                case "DIN 1045-1": 
                    return Flags_32x24.GER;
                case "PL":
                    return Flags_32x24.PL;
                case "BS":
                    return Flags_32x24.GBR;
                case "SIA 162":
                    return Flags_32x24.Swiss;

                case "SIA 262:2013 03":
                case "SIA 262:2013":
                case "SIA 262 03":
                case "SIA 262":
                    return Flags_32x24.Swiss;
                case "ÖNorm97":
                    return Flags_32x24.A;
                case "HUN":
                    return Flags_32x24.HUN;
                case "SWE":
                case "ETASWE":
                    return Flags_32x24.SWE;
                case "CZ":
                    return Flags_32x24.CSR;
                case "ESP":
                    return Flags_32x24.SPA;
                case "BEL":
                    return Flags_32x24.BE;

                case "EC2FRA":
                    return Flags_32x24.FRA;                
                case "EC2D":
                    return Flags_32x24.GER;                
                case "EC2ITA":
                    return Flags_32x24.ITA;                
                case "EC2A":
                    return Flags_32x24.A;
                case "EC2SWE":
                    return Flags_32x24.SWE;

                // Codes that differ from a case only by letter case or surrounding spaces also end
                // up here.
                default:
                    return string.Empty;

            }
        }
    }
}
