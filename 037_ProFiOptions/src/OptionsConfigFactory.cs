/*
 * Loads ProFi.exe.config from the folder of the executing assembly. Its "Options" element is
 * passed to OptionsConfigHandler, which turns it into a dictionary from option name to reference.
 */
using ProFi.Contracts;
using ProFi.Extended;
using System.Collections.Generic;
using System.IO;
using System.Reflection;
using System.Xml;

namespace ProFi.Options
{
	internal class OptionsConfigFactory
	{
		public OptionsConfigFactory()
		{
		}
		public static Dictionary<string, IOptionReference> Create()
		{
			OptionsConfigHandler h = new OptionsConfigHandler();

			string configFilePath = Path.Combine(new FileInfo(Assembly.GetExecutingAssembly().Location).DirectoryName, "ProFi.exe.config");
			XmlDocument xml = new XmlDocument();
			// A null resolver keeps the loader from fetching external DTDs or entities.
			xml.XmlResolver = null;
			xml.Load(configFilePath);
			// An empty document yields null rather than an empty dictionary.
			if (xml.OuterXml.Length == 0)
				return null;
			XmlNode section = xml.DocumentElement.SelectSingleNode("Options");
			return (Dictionary<string, IOptionReference>)h.Create(null, null, section);
		}
	}
}
