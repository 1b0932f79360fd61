/*
 * Adds ThrowIfNull to any value: it throws ArgumentNullException naming the parameter, otherwise
 * returns the value unchanged so the call can be chained.
 */
using System;

namespace BrariTor
{
    public static class GenericHelperMethods
    {
        #region Methods (public)

        public static T ThrowIfNull<T>(this T parameter, string parameterName)
        {
            if (parameter == null)
            {
                throw new ArgumentNullException(parameterName);
            }

            return parameter;
        }

        #endregion Methods
    }
}
