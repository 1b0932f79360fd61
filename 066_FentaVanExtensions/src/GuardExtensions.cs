using System;
using System.Linq.Expressions;
using System.Reflection;

namespace FentaVan.Extensions
{
    public static class GuardExtensions
    {
        /// <summary>
        /// Returns the selected value; throws ArgumentNullException named after the selected member
        /// (() => binding gives "binding") if it is null.
        /// </summary>
        public static T ThrowIfNull<T>(Expression<Func<T>> parameterSelector)
        {
            // A captured parameter is a field of the closure and is read without compiling.
            var member = parameterSelector.Body as MemberExpression;
            var value = member?.Expression is ConstantExpression closure && member.Member is FieldInfo field
                ? (T)field.GetValue(closure.Value)
                : parameterSelector.Compile()();

            return value.ThrowIfNull(LambdaHelper.GetMemberName(parameterSelector));
        }

        public static T ThrowIfNull<T>(this T value, string parameterName)
        {
            if (value == null)
                throw new ArgumentNullException(parameterName);

            return value;
        }
    }
}
