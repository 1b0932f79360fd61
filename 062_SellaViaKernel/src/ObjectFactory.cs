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

            Type type;
            try
            {
                type = FindType(typeName);
            }
            catch (FileNotFoundException e) when (IsWpf(e.FileName))
            {
                // The class is there, but it is a WPF application and this runtime has no WPF.
                Console.Error.WriteLine($"{typeName} is a WPF program, and WPF is missing here: this runtime has no {new AssemblyName(e.FileName).Name}. The program needs the .NET Framework with WPF (Windows).");
                Environment.ExitCode = 1;
                return;
            }
            if (type == null || !typeof(IMain).IsAssignableFrom(type))
            {
                Console.Error.WriteLine($"The class {typeName} that starts this program is not there.");
                Environment.ExitCode = 1;
                return;
            }

            var main = (IMain)Activator.CreateInstance(type);
            main.Main(args);
        }

        private static bool IsWpf(string assemblyName)
        {
            var name = assemblyName == null ? string.Empty : new AssemblyName(assemblyName).Name;
            return name == "PresentationFramework" || name == "PresentationCore";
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
