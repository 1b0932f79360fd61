/*
 * Exposes read-only display strings for an About view. These are the entry assembly's description,
 * a release line built from ProgramProperties.Version, resource texts for creators, cooperation
 * and title, and the version of the running runtime.
 */
using System;
using System.Reflection;
using BrariTor.Project;
using BrariTor.Windows.ViewModels.Properties;

namespace BrariTor.Windows.ViewModels
{
    public class AboutViewModel
    {
        public string Version
        {
            get
            {
                // Takes the first AssemblyDescriptionAttribute of the entry assembly, so the entry
                // assembly must carry one for index 0 to exist.
                var descriptionAttribute = (AssemblyDescriptionAttribute)Assembly.GetEntryAssembly().GetCustomAttributes(typeof(AssemblyDescriptionAttribute), false)[0];
                return "BrariTor " + descriptionAttribute.Description;
            }
        }
        public string Release { get { return string.Format("Release {0} - 23.01.2024", ProgramProperties.Version); } }

        public string Creators { get { return Resources.CreatorsOfTheProgram; } }
        public string Cooperation { get { return Resources.InCooperationWith; } }

        public string Title{ get { return Resources.About; } }
        public string FrameworkVersion { get { return String.Format(".NET Framework {0}", Environment.Version.ToString()); } }
    }
}
