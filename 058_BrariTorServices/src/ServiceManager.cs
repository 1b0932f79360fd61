using System;
using System.Configuration;

namespace BrariTor.Services
{
    /// <summary>
    /// Entry point to the container built from the "Services" configuration section; it is kept
    /// from the first call, as Mono's ConfigurationManager builds the section anew on every call.
    /// </summary>
    public static class ServiceManager
    {
        private static IServiceProvider s_services;

        [Obsolete("Der direkte Aufruf sollte Vermieden werden. Funktionsweise mit IDelayLoadService ist zu bevorzugen.")]
        public static IServiceProvider Services => s_services ??= (IServiceProvider)ConfigurationManager.GetSection("Services");
    }
}
