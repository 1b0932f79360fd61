using ProFi.Contracts;
using ProFi.Options;
using System.Collections.Generic;
using System.Configuration;
using System.Xml;

namespace ProFi.Extended
{
	/// <summary>
	/// Reads the Options section of ProFi.exe.config: one element
	/// &lt;option name="..." type="..." value="..." default="..."/&gt; per option, the type as an
	/// assembly-qualified name, the values in invariant culture. Without a default the value is the
	/// default.
	/// </summary>
	public class OptionsConfigHandler : IConfigurationSectionHandler
	{
		public object Create(object parent, object configContext, XmlNode section)
		{
			var options = new Dictionary<string, IOptionReference>();
			if (section == null)
				return options;
			foreach (XmlNode node in section.SelectNodes("option"))
			{
				string name = node.Attributes["name"]?.Value;
				if (string.IsNullOrEmpty(name))
					continue;
				options[name] = new OptionReference(node.Attributes["type"]?.Value ?? "System.String",
					node.Attributes["value"]?.Value, node.Attributes["default"]?.Value);
			}
			return options;
		}
	}
}
