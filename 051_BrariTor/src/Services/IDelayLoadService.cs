using System;

namespace BrariTor.Services
{
    /// <summary>
    /// Services that need other services implement this, because those may not exist yet while they
    /// are being built.
    /// </summary>
    public interface IDelayLoadService
    {
        /// <summary>
        /// Called when load [load finished].
        /// </summary>
        void OnContainerLoadFinished(IServiceProvider container);
    }
}
