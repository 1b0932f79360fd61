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
            PropertyChangedEventHandler relay = new Relay(handler).Invoke;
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

        // Serializable, so that an object whose event holds the relay can still be copied by serialization.
        [Serializable]
        private sealed class Relay
        {
            private readonly EventHandler<PropertyChangedEventArgs> m_handler;

            public Relay(EventHandler<PropertyChangedEventArgs> handler) { m_handler = handler; }

            public void Invoke(object sender, PropertyChangedEventArgs e) => m_handler(sender, e);
        }
    }
}
