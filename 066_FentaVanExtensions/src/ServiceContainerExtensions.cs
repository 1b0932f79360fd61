using System;
using System.ComponentModel.Design;

namespace FentaVan.Extensions
{
    /// <summary>
    /// Typed wrappers keyed by typeof(T): a service added under an interface is found by that
    /// interface only.
    /// </summary>
    public static class ServiceContainerExtensions
    {
        public static T GetService<T>(this IServiceProvider provider)
        {
            return (T)provider.ThrowIfNull("provider").GetService(typeof(T));
        }

        public static void AddService<T>(this IServiceContainer container, T service)
        {
            container.ThrowIfNull("container").AddService(typeof(T), service);
        }
    }
}
