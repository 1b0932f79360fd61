/*
 * Lazily yields the values of a type's public properties, read with a null target as static
 * properties.
 */
using System.Collections;
using System.Reflection;

namespace ProFi.Options
{
	internal class PropertyProvider
	{
		public PropertyProvider()
		{
		}

		public IEnumerable GetPropNames(System.Type type)
		{
			foreach (PropertyInfo prop in type.GetProperties())
				yield return prop.GetValue(null, null);
		}
	}
}
