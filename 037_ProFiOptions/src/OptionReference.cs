using ProFi.Contracts;
using System;
using System.ComponentModel;

namespace ProFi.Options
{
	/// <summary>
	/// One option of the Options section: its type and the texts of its value and default. The
	/// texts are converted to the type when first read.
	/// </summary>
	internal class OptionReference : IOptionReference
	{
		private readonly string typeName;
		private readonly string valueText;
		private readonly string defaultText;

		public OptionReference(string typeName, string valueText, string defaultText)
		{
			this.typeName = typeName;
			this.valueText = valueText;
			this.defaultText = defaultText ?? valueText;
		}

		public object Value => Convert(valueText);

		public object DefaultValue => Convert(defaultText);

		private object Convert(string text)
		{
			Type type = Type.GetType(typeName, true);
			if (text == null)
				return type.IsValueType ? Activator.CreateInstance(type) : null;
			return TypeDescriptor.GetConverter(type).ConvertFromInvariantString(text);
		}
	}
}
