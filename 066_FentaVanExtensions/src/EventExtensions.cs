using System;
using System.ComponentModel;
using System.Linq.Expressions;

namespace FentaVan.Extensions
{
    public static class EventExtensions
    {
        /// <summary>
        /// Args for the property the selector names, built once per property and shared.
        /// </summary>
        public static PropertyChangedEventArgs CreatePropertyChangedArgs<TSource>(this Expression<Func<TSource, object>> expression)
        {
            return new PropertyChangedEventArgs(LambdaHelper.GetMemberName(expression));
        }
    }
}
