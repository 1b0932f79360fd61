/*
 * Builds Option<T> instances from option references, looked up by name if needed. A null
 * dictionary, a missing name or a null reference gives an option left at default(T).
 */
using ProFi.Contracts;
using System.Collections.Generic;

namespace ProFi.Options
{
	internal class OptionFactory
	{
		public OptionFactory()
		{
		}

		public Option<T> create<T>(IOptionReference reference)
		{
			Option<T> option = new Option<T>();
			if (reference != null)
			{
				// The casts fail if the stored objects are not of type T.
				option.DefaultValue = (T)reference.DefaultValue;
				option.Value = (T)reference.Value;
			}
			return option;
		}
		public Option<T> create<T>(IDictionary<string, IOptionReference> dictionary, string optionName)
		{
			IOptionReference reference = null;
			if (dictionary != null)
				dictionary.TryGetValue(optionName, out reference);
			return create<T>(reference);
		}
	}
}
