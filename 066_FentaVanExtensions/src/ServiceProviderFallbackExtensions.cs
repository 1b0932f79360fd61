using System;

namespace FentaVan.Extensions
{
    /// <summary>
    /// A service looked up in a provider and, where it has none, in a second one (the container it was made
    /// from).
    /// </summary>
    public static class ServiceProviderFallbackExtensions
    {
        public static T GetService<T>(this IServiceProvider provider, IServiceProvider fallback)
        {
            var service = provider.GetService<T>();
            if (service == null && fallback != null)
                service = fallback.GetService<T>();
            return service;
        }
    }
}
