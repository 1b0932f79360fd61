using System;
using System.ComponentModel;

namespace FentaVan.DataModel
{
    public static class NestedPropertyChangedForwarder
    {
        /// <summary>
        /// Passes a change of an object that one of the owner's properties holds on through the
        /// owner: the name becomes that property's name, a dot and the inner name ("DintX.Value").
        /// A sender held by no property of the owner is not passed on.
        /// </summary>
        public static void ConcatPropertyChanged<TOwner>(TOwner owner, Action<PropertyChangedEventArgs> fire, object sender, PropertyChangedEventArgs args)
        {
            foreach (var property in typeof(TOwner).GetProperties())
            {
                if (property.GetIndexParameters().Length == 0 && property.CanRead && ReferenceEquals(property.GetValue(owner, null), sender))
                {
                    fire(new PropertyChangedEventArgs(property.Name + "." + args.PropertyName));
                    return;
                }
            }
        }
    }
}
