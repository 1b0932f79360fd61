using System.Reflection;

namespace FentaVan.Extensions.Reflection
{
    public static class ReflectionExtensions
    {
        /// <summary>
        /// Writes a field or a property of target; flags are passed on as the invoke attributes.
        /// </summary>
        public static void SetValue(this MemberInfo member, object target, object value, BindingFlags flags)
        {
            if (member is FieldInfo field)
                field.SetValue(target, value, flags, null, null);
            else
                ((PropertyInfo)member).SetValue(target, value, flags, null, null, null);
        }
    }
}
