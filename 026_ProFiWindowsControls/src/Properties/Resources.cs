using System.Globalization;
using System.Resources;

namespace ProFi.Windows.Controls.Properties
{
    /// <summary>
    /// The texts of the controls: the Tools menu looks up each plug-in's caption under the plug-in's name and
    /// shows the name itself where none is given.
    /// </summary>
    internal static class Resources
    {
        private static ResourceManager resourceManager;

        internal static ResourceManager ResourceManager => resourceManager ??= new ResourceManager("ProFi.Windows.Controls.Properties.Resources", typeof(Resources).Assembly);

        internal static CultureInfo Culture { get; set; }
    }
}
