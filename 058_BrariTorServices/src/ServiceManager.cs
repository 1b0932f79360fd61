using System;
using System.Configuration;

namespace BrariTor.Services
{
    /// <summary>
    /// Entry point to the container built from the "Services" configuration section; each call goes
    /// through ConfigurationManager, which caches the section.
    /// </summary>
    public static class ServiceManager
    {
        [Obsolete("Der direkte Aufruf sollte Vermieden werden. Funktionsweise mit IDelayLoadService ist zu bevorzugen.")]
        public static IServiceProvider Services => (IServiceProvider)ConfigurationManager.GetSection("Services");
    }
}
