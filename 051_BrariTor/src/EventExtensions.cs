/*
 * Builds property-changed arguments from lambda member selectors and hooks handlers to
 * PropertyChanged and CollectionChanged through WeakEvents. Each AddHandler registers a forwarder
 * with WeakEvents, subscribes its OnEvent to the source and hands WeakEvents a callback that
 * unsubscribes that forwarder again. RemoveHandler only asks WeakEvents to remove the entry. The
 * overloads without a property name pass an empty string for property changes and null for
 * collection changes.
 */
using System;
using System.Collections.Specialized;
using System.ComponentModel;
using System.Linq.Expressions;

namespace BrariTor
{
    /// <summary>
    /// Handlers go through weak forwarders (WeakEvents), so a subscription does not keep the
    /// listener alive. Remove with the same handler and property name used to add.
    /// </summary>
    public static class EventExtensions
    {
        #region Methods (public)

        // Public Methods (7) 

        public static PropertyChangedEventArgs CreatePropertyChangedArgs<TSource>(Expression<Func<TSource, Object>> expression) 
          where TSource : INotifyPropertyChanged
        {
            // The name comes from LambdaHelper, so p => p.Value gives "Value". Callers use this in
            // static field initializers, so a selector LambdaHelper rejects fails when the
            // declaring type is first initialized.
            return new PropertyChangedEventArgs(LambdaHelper.GetMemberName(expression));
        }

        public static void AddHandler(this INotifyPropertyChanged source, EventHandler<PropertyChangedEventArgs> handler)
        {
            source.AddHandler(handler, string.Empty);
        }

        public static void AddHandler(this INotifyPropertyChanged source, EventHandler<PropertyChangedEventArgs> handler, string propertyName)
        {
            // The callback captures source and detaches f.OnEvent, a delegate equal to the one
            // subscribed here, so WeakEvents can unhook the forwarder without holding the caller's
            // handler.
            source.PropertyChanged += WeakEvents.Add(source, handler, propertyName, f => source.PropertyChanged -= f.OnEvent).OnEvent;
        }

        public static void RemoveHandler(this INotifyPropertyChanged source, EventHandler<PropertyChangedEventArgs> handler)
        {
            source.RemoveHandler(handler, string.Empty);
        }

        public static void RemoveHandler(this INotifyPropertyChanged source, EventHandler<PropertyChangedEventArgs> handler, string propertyName)
        {
            WeakEvents.Remove(source, handler, propertyName);
        }

        public static void AddHandler(this INotifyCollectionChanged source, EventHandler<NotifyCollectionChangedEventArgs> handler)
        {
            // Collection handlers are keyed with a null property name, which the matching
            // RemoveHandler passes as well.
            source.CollectionChanged += WeakEvents.Add(source, handler, null, f => source.CollectionChanged -= f.OnEvent).OnEvent;
        }

        public static void RemoveHandler(this INotifyCollectionChanged source, EventHandler<NotifyCollectionChangedEventArgs> handler)
        {
            WeakEvents.Remove(source, handler, null);
        }

        #endregion Methods
    }
}
