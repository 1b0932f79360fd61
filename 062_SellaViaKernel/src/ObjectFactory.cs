using System;
using System.Configuration;
using System.IO;
using System.Reflection;

namespace SellaVia.Kernel
{
    /// <summary>
    /// Starts a program: the appSettings key "SellaVia.Kernel.IMain" of the exe's configuration
    /// names its IMain class as "Type, Assembly"; the class is created and its Main runs on the
    /// caller's thread until the program ends.
    /// </summary>
    public static class ObjectFactory
    {
        public const string MainKey = "SellaVia.Kernel.IMain";

        public static void RunApp(string[] args)
        {
            var typeName = ConfigurationManager.AppSettings[MainKey];
            if (string.IsNullOrEmpty(typeName))
                throw new ConfigurationErrorsException($"The configuration names no {MainKey} class.");

            var type = FindType(typeName);
            if (type == null || !typeof(IMain).IsAssignableFrom(type))
            {
                Console.Error.WriteLine($"The class {typeName} that starts this program is not there.");
                Environment.ExitCode = 1;
                return;
            }

            var main = (IMain)Activator.CreateInstance(type);
            main.Main(args);
        }

        private static Type FindType(string typeName)
        {
            var parts = typeName.Split(',');
            var assemblyName = parts.Length > 1 ? parts[1].Trim() : null;
            if (assemblyName == null)
                return Type.GetType(typeName, false);

            var file = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, assemblyName + ".dll");
            if (!File.Exists(file))
                return null;
            return Assembly.LoadFrom(file).GetType(parts[0].Trim(), false);
        }
    }
}
