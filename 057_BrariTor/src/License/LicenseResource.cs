using System.Globalization;
using System.Resources;

namespace BrariTor.Project.License
{
    /// <summary>
    /// Company logos, named "_" plus the three-digit licence number.
    /// </summary>
    internal static class LicenseResource
    {
        private static ResourceManager resourceManager;

        internal static ResourceManager ResourceManager => resourceManager ??= new ResourceManager("BrariTor.Project.License.LicenseResource", typeof(LicenseResource).Assembly);

        internal static CultureInfo Culture { get; set; }
    }
}
