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

        /// <summary>
        /// A missing (null) service is not added, so GetService of its type gives null, as the
        /// callers that pass optional services (arrangement, options) expect.
        /// </summary>
        public static void AddService<T>(this IServiceContainer container, T service)
        {
            container.ThrowIfNull("container");
            if (service == null) return;
            container.AddService(typeof(T), service);
        }
    }
}
