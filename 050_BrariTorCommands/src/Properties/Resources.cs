/*
 * Gives typed access to two message texts of this assembly's embedded resources, each looked up by
 * its own name through a lazily created ResourceManager.
 */
using System.Resources;

namespace BrariTor.Commands.Properties
{
    /// <summary>
    /// The texts of the commands' messages, from Resources.resx.
    /// </summary>
    internal static class Resources
    {
        private static ResourceManager resourceManager;

        internal static ResourceManager ResourceManager => resourceManager ??= new ResourceManager("BrariTor.Commands.Properties.Resources", typeof(Resources).Assembly);

        /// <summary>
        /// No culture is passed, so the current UI culture picks the text.
        /// </summary>
        internal static string PositionWithSameNameAlreadyExists => ResourceManager.GetString(nameof(PositionWithSameNameAlreadyExists));

        internal static string Information => ResourceManager.GetString(nameof(Information));
    }
}
