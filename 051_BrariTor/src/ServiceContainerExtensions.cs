/*
 * Generic shortcuts over IServiceProvider and IServiceContainer that use typeof(T) as the service
 * key. Each one rejects a null provider or container with ArgumentNullException through
 * ThrowIfNull before delegating.
 */
using System;
using System.ComponentModel.Design;

namespace BrariTor
{
    public static class ServiceContainerExtensions
    {
        #region Methods (public)

        // Public Methods (7) 

        public static T GetService<T>(this IServiceProvider provider)
        {
            // The cast throws InvalidCastException when the provider returns an object of another
            // type; a null result stays null for a reference T, but casting null to a value type T
            // throws NullReferenceException.
            return (T)provider.ThrowIfNull("provider").GetService(typeof(T));
        }

        public static void AddService<T>(this IServiceContainer container, T service)
        {
           // The key is the type argument, not the service's runtime type, so
           // AddService<IFoo>(impl) is found by GetService<IFoo>.
           container.ThrowIfNull("container").AddService(typeof(T), service);
        }

        public static void AddService<T>(this IServiceContainer container, T service, bool promote)
        {
            // With promote true, IServiceContainer passes the registration on to a parent
            // container.
            container.ThrowIfNull("container").AddService(typeof(T), service, promote);
        }

        public static void AddService<T>(this IServiceContainer container, ServiceCreatorCallback callback)
        {
            // The callback variants let the container create the service when it is first
            // requested.
            container.ThrowIfNull("container").AddService(typeof(T), callback);
        }

        public static void AddService<T>(this IServiceContainer container, ServiceCreatorCallback callback, bool promote)
        {
            container.ThrowIfNull("container").AddService(typeof(T), callback, promote);
        }

        public static void RemoveService<T>(this IServiceContainer container)
        {
            container.ThrowIfNull("container").RemoveService(typeof(T));
        }

        public static void RemoveService<T>(this IServiceContainer container, bool promote)
        {
            container.ThrowIfNull("container").RemoveService(typeof(T), promote);
        }

        #endregion Methods
    }
}
