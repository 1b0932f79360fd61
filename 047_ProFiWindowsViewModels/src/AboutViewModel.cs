/*
 * Exposes read-only display strings for an About view, built from entry-assembly metadata, the
 * runtime version and localized resources.
 */
using ProFi.Windows.ViewModels.Properties;
using System;
using ProFi.Contracts;
namespace ProFi.Windows.ViewModels
{
    public class AboutViewModel
    {
        public string Version
        {
            get
            {
                // Requires the entry assembly to carry an AssemblyDescriptionAttribute, because
                // the first match is read by index and a missing attribute throws.
                string ent = ((System.Reflection.AssemblyDescriptionAttribute)System.Reflection.Assembly.GetEntryAssembly().GetCustomAttributes(typeof(System.Reflection.AssemblyDescriptionAttribute), false)[0]).Description;
                return "ProFi " + ent;
            }
        }
        public string Release
        {
            get
            {

                // Only ProgramProperties.Version varies; the rest of the text is fixed.
                return string.Format("Release {0} - 30.01.2024", ProgramProperties.Version);
            }
        }
        public string Creators
        {
            get { return Resources.CreatorsOfTheProgram; }
        }
        public string Cooperation
        {
            get { return Resources.InCooperationWith; }
        }
        public string Title
        {
            get { return Resources.About; }
        }
        public string FrameworkVersion
        {
            // Environment.Version reports the common language runtime version, for example
            // 4.0.30319.42000 on .NET Framework 4.x.
            get { return string.Format(".NET Framework {0}", Environment.Version.ToString()); }
        }
    }
}
