using System;
using System.IO;
using System.Linq;
using System.Xml;
using System.Xml.Linq;

namespace SellaVia
{
    /// <summary>
    /// The user's settings: values by section and key, kept in memory and stored by Save in the
    /// file given to Load as <c>&lt;Setting&gt;&lt;Section name=".."&gt;&lt;Key name=".." value=".."/&gt;</c>.
    /// Before Load the values live in memory only.
    /// </summary>
    public static class Setting
    {
        private static readonly object s_lock = new object();
        private static XElement s_root = new XElement("Setting");
        private static string m_FileName;

        /// <summary>
        /// Reads the file; a missing or unreadable one starts empty settings.
        /// </summary>
        public static void Load(string path)
        {
            lock (s_lock)
            {
                m_FileName = path;
                try
                {
                    s_root = XElement.Load(path);
                }
                catch (Exception e) when (e is IOException || e is XmlException || e is UnauthorizedAccessException)
                {
                    s_root = new XElement("Setting");
                }
            }
        }

        /// <summary>
        /// Writes the settings to the file given to Load; without Load it does nothing.
        /// </summary>
        public static void Save()
        {
            lock (s_lock)
            {
                if (m_FileName == null)
                    return;
                try
                {
                    Directory.CreateDirectory(Path.GetDirectoryName(Path.GetFullPath(m_FileName)));
                    s_root.Save(m_FileName);
                }
                catch (Exception e) when (e is IOException || e is UnauthorizedAccessException)
                {
                }
            }
        }

        /// <summary>
        /// Gives the stored value as T, or the default when it is missing or does not parse.
        /// </summary>
        public static T GetValue<T>(string section, string key, T defaultValue)
        {
            lock (s_lock)
                return XML.Parse((string)Find(section, key, false)?.Attribute("value"), defaultValue);
        }

        public static void SetValue<T>(string section, string key, T value)
        {
            lock (s_lock)
                Find(section, key, true).SetAttributeValue("value", System.Convert.ToString(value));
        }

        /// <summary>
        /// Removes a key; the key "" removes the whole section.
        /// </summary>
        public static void Delete(string section, string key)
        {
            lock (s_lock)
                Find(section, key, false)?.Remove();
        }

        private static XElement Find(string section, string key, bool create)
        {
            var element = Find(s_root, "Section", section, create);
            return element == null || string.IsNullOrEmpty(key) ? element : Find(element, "Key", key, create);
        }

        private static XElement Find(XElement parent, string tag, string name, bool create)
        {
            var element = parent.Elements(tag).FirstOrDefault(e => (string)e.Attribute("name") == name);
            if (element == null && create)
                parent.Add(element = new XElement(tag, new XAttribute("name", name)));
            return element;
        }
    }
}
