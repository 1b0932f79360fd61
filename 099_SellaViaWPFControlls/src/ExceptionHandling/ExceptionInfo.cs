/*
 * Captures an exception together with the entry program's name and version and the local time of
 * construction, and renders all of this as an XML crash report. ToXml walks the InnerException
 * chain from the outermost exception inward and writes one Exception element per level with its
 * Data entries. ToString and Save each build a fresh document through ToXml.
 */
using System;
using System.Collections;
using System.Diagnostics;
using System.IO;
using System.Reflection;
using System.Xml.Linq;

namespace SellaVia.ExceptionHandling
{
    /// <summary>
    /// What a crash report holds: the program and machine, and each exception of the chain with its message,
    /// stack and data (the program adds the stack log and the position).
    /// </summary>
    public class ExceptionInfo
    {
        public ExceptionInfo(Exception exception)
        {
            Exception = exception;
            Time = DateTime.Now;
            var entry = Assembly.GetEntryAssembly();
            // When there is no entry assembly, the process name takes the program's place and
            // Version stays empty, so neither attribute is given null.
            Program = entry?.GetName().Name ?? Process.GetCurrentProcess().ProcessName;
            Version = entry?.GetName().Version?.ToString() ?? string.Empty;
        }

        public Exception Exception { get; }

        public DateTime Time { get; }

        public string Program { get; }

        public string Version { get; }

        public XDocument ToXml()
        {
            // Time is written in the sortable "s" pattern, which carries no zone offset even
            // though the value is local time.
            var root = new XElement("ExceptionInfo",
                new XAttribute("Program", Program),
                new XAttribute("Version", Version),
                new XAttribute("Time", Time.ToString("s")),
                new XElement("OS", Environment.OSVersion.ToString()),
                new XElement("Runtime", Environment.Version.ToString()));
            for (var e = Exception; e != null; e = e.InnerException)
            {
                var element = new XElement("Exception",
                    new XAttribute("Type", e.GetType().FullName),
                    new XElement("Message", e.Message),
                    new XElement("StackTrace", e.StackTrace ?? string.Empty));
                foreach (DictionaryEntry item in e.Data)
                    element.Add(new XElement("Data", new XAttribute("Key", Convert.ToString(item.Key)), Convert.ToString(item.Value)));
                root.Add(element);
            }
            return new XDocument(root);
        }

        public void Save(string fileName)
        {
            var directory = Path.GetDirectoryName(Path.GetFullPath(fileName));
            // CreateDirectory does nothing when the folder already exists, so this call alone lets
            // a report go into a folder that has not been made yet.
            Directory.CreateDirectory(directory);
            ToXml().Save(fileName);
        }

        public override string ToString() => ToXml().ToString();
    }
}
