/*
 * Serves as the IApplicationService adapter over the shared service provider. Every lookup is
 * passed on to that provider, and requests to create a new runtime are refused.
 */
using SellaVia.Services;
using System;

namespace BrariTor.Services.Interop
{
    /// <summary>
    /// Exposes the shared container to SellaVia; only a single runtime exists, so CurrentRuntime is
    /// always 0.
    /// </summary>
    internal sealed class ApplicationService : IApplicationService
    {
        private readonly IServiceProvider m_provider;

        public ApplicationService(IServiceProvider provider) => m_provider = provider.ThrowIfNull<IServiceProvider>(nameof(provider));
        public int CurrentRuntime => 0;

        public IApplicationService CreateNewRuntime()
        {
            throw new NotSupportedException();
        }

        public R GetService<T, R>() where T : class, SellaVia.Common.IService, R where R : class
        {
            // Because T derives from R, the T instance found is returned typed as R.
            return m_provider.GetService<T>();
        }

        public T GetService<T>() where T : class, SellaVia.Common.IService
        {
            return m_provider.GetService<T>();
        }
    }
}
