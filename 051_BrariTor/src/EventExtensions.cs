using System;
using System.Collections.Specialized;
using System.ComponentModel;
using System.Linq.Expressions;

namespace BrariTor
{
    /// <summary>
    /// Handlers go through the WPF weak event managers, so a subscription does not keep the
    /// listener alive. Remove with the same handler and property name used to add.
    /// </summary>
    public static class EventExtensions
    {
        #region Methods (public)

        // Public Methods (7) 

        public static PropertyChangedEventArgs CreatePropertyChangedArgs<TSource>(Expression<Func<TSource, Object>> expression) 
          where TSource : INotifyPropertyChanged
        {
            // The name comes from LambdaHelper, so o => o.Model yields "Model"; selectors it
            // cannot read throw.
            return new PropertyChangedEventArgs(LambdaHelper.GetMemberName(expression));
        }

        public static void AddHandler(this INotifyPropertyChanged source, EventHandler<PropertyChangedEventArgs> handler)
        {
            // An empty property name makes the handler receive changes of every property.
            source.AddHandler(handler, string.Empty);
        }

        public static void AddHandler(this INotifyPropertyChanged source, EventHandler<PropertyChangedEventArgs> handler, string propertyName)
        {
            PropertyChangedEventManager.AddHandler(source, handler, propertyName);
        }

        public static void RemoveHandler(this INotifyPropertyChanged source, EventHandler<PropertyChangedEventArgs> handler)
        {
            source.RemoveHandler(handler, string.Empty);
        }

        public static void RemoveHandler(this INotifyPropertyChanged source, EventHandler<PropertyChangedEventArgs> handler, string propertyName)
        {
            PropertyChangedEventManager.RemoveHandler(source, handler, propertyName);
        }

        public static void AddHandler(this INotifyCollectionChanged source, EventHandler<NotifyCollectionChangedEventArgs> handler)
        {
            CollectionChangedEventManager.AddHandler(source, handler);
        }

        public static void RemoveHandler(this INotifyCollectionChanged source, EventHandler<NotifyCollectionChangedEventArgs> handler)
        {
            CollectionChangedEventManager.RemoveHandler(source, handler);
        }

        #endregion Methods
    }
}
