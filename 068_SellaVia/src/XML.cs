using System;
using System.Globalization;
using System.Security;
using System.Xml;

namespace SellaVia
{
    /// <summary>
    /// Writes and reads the XML fragments of the data files: one element per value, holding the
    /// value as text in its attribute "value".
    /// </summary>
    public static class XML
    {
        /// <summary>
        /// Gives <c>&lt;name value="..."/&gt;</c>, the value escaped; null gives an empty value.
        /// </summary>
        public static string ValueString(string name, string value)
        {
            return "<" + name + " value=\"" + SecurityElement.Escape(value ?? string.Empty) + "\"/>";
        }

        /// <summary>
        /// Reads an attribute of the node as T. A null node, a missing attribute or a text that
        /// does not parse gives the default. Numbers are read in the current culture, in which
        /// the writers format them, and else in the invariant one ("." as decimal separator).
        /// </summary>
        public static T GetAttributes<T>(this XmlNode node, string attribute, T defaultValue)
        {
            return Parse(node?.Attributes?[attribute]?.Value, defaultValue);
        }

        /// <summary>
        /// Reads an enum member written by name (or number) from an attribute of the node.
        /// </summary>
        public static T ParseEnum<T>(XmlNode node, string attribute, T defaultValue) where T : struct
        {
            return GetAttributes(node, attribute, defaultValue);
        }

        /// <summary>
        /// Reads an enum member from an attribute of the child element of the given name.
        /// </summary>
        public static T ParseEnum<T>(XmlNode parent, string childName, string attribute, T defaultValue) where T : struct
        {
            return GetAttributes(parent?.SelectSingleNode(childName), attribute, defaultValue);
        }

        internal static T Parse<T>(string text, T defaultValue)
        {
            if (text == null)
                return defaultValue;
            try
            {
                return (T)Convert(text, typeof(T));
            }
            catch (Exception e) when (e is FormatException || e is ArgumentException || e is OverflowException || e is InvalidCastException)
            {
                return defaultValue;
            }
        }

        private static object Convert(string text, Type type)
        {
            if (type.IsEnum)
                return Enum.Parse(type, text, true);
            if (type == typeof(double))
                return ToDouble(text);
            // Old files hold flags as numbers, e.g. "0" and "1".
            if (type == typeof(bool))
                return bool.TryParse(text, out var flag) ? flag : ToDouble(text) != 0;
            return System.Convert.ChangeType(text, type, CultureInfo.InvariantCulture);
        }

        private static double ToDouble(string text)
        {
            return double.TryParse(text, NumberStyles.Float, CultureInfo.CurrentCulture, out var value)
                ? value
                : double.Parse(text, NumberStyles.Float, CultureInfo.InvariantCulture);
        }
    }
}
