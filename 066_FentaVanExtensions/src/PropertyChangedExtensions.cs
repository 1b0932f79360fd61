using System;
using System.ComponentModel;

namespace FentaVan.Extensions
{
    /// <summary>
    /// A change handler that runs only for one property of the source (or for all, when the source names none).
    /// </summary>
    public static class PropertyChangedExtensions
    {
        public static void AddHandler(this INotifyPropertyChanged source, EventHandler<PropertyChangedEventArgs> handler, string propertyName)
        {
            source.PropertyChanged += (sender, args) =>
            {
                if (string.IsNullOrEmpty(args.PropertyName) || args.PropertyName == propertyName)
                    handler(sender, args);
            };
        }
    }
}
