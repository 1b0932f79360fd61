using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Runtime.CompilerServices;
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

        // The handlers added per source, so that an equal handler removes the one added before.
        private static readonly ConditionalWeakTable<INotifyPropertyChanged, Dictionary<EventHandler<PropertyChangedEventArgs>, PropertyChangedEventHandler>> s_handlers =
            new ConditionalWeakTable<INotifyPropertyChanged, Dictionary<EventHandler<PropertyChangedEventArgs>, PropertyChangedEventHandler>>();

        public static void AddHandler(this INotifyPropertyChanged source, EventHandler<PropertyChangedEventArgs> handler)
        {
            var handlers = s_handlers.GetOrCreateValue(source);
            if (handlers.ContainsKey(handler))
                return;
            PropertyChangedEventHandler relay = (sender, e) => handler(sender, e);
            handlers.Add(handler, relay);
            source.PropertyChanged += relay;
        }

        public static void RemoveHandler(this INotifyPropertyChanged source, EventHandler<PropertyChangedEventArgs> handler)
        {
            if (s_handlers.TryGetValue(source, out var handlers) && handlers.TryGetValue(handler, out var relay))
            {
                handlers.Remove(handler);
                source.PropertyChanged -= relay;
            }
        }
    }
}
