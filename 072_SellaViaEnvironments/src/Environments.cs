using System;
using System.Reflection;

namespace SellaVia
{
    /// <summary>
    /// Tells where the running program is installed.
    /// </summary>
    public static class Environments
    {
        /// <summary>
        /// "Network" when the program runs from a network share (UNC path), otherwise "Local".
        /// </summary>
        public static string GetTypeOfRuntimeEnvironment()
        {
            var assembly = Assembly.GetEntryAssembly() ?? typeof(Environments).Assembly;
            return new Uri(assembly.Location).IsUnc ? "Network" : "Local";
        }
    }
}
