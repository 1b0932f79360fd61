/*
 * Gives typed access to the localized strings of one resource file. Each property looks up the
 * resource of its own name through a lazily created ResourceManager, using Culture.
 */
using System.Globalization;
using System.Resources;

namespace ProFi.Windows.ViewModels.Ressource
{
    /// <summary>
    /// The texts of the DIN 1045-1 calculation options dialog.
    /// </summary>
    internal static class CalculationOptionsDIN1045Ressource
    {
        private static ResourceManager resourceManager;

        /// <summary>
        /// ??= creates the manager on first access only. The base name must match the embedded
        /// resource's full name, or every lookup throws MissingManifestResourceException.
        /// </summary>
        internal static ResourceManager ResourceManager => resourceManager ??= new ResourceManager("ProFi.Windows.ViewModels.Ressource.CalculationOptionsDIN1045Ressource", typeof(CalculationOptionsDIN1045Ressource).Assembly);

        /// <summary>
        /// While Culture is null, GetString uses the current UI culture.
        /// </summary>
        internal static CultureInfo Culture { get; set; }

        /// <summary>
        /// nameof ties each property to a resource key of the same name; a key absent from the file
        /// yields null.
        /// </summary>
        internal static string CalculationFollowingHDBApproval => ResourceManager.GetString(nameof(CalculationFollowingHDBApproval), Culture);
        internal static string CalculationOfShearInserts => ResourceManager.GetString(nameof(CalculationOfShearInserts), Culture);
        internal static string Cancel => ResourceManager.GetString(nameof(Cancel), Culture);
        internal static string IncreaseReinforcingRatioFollowingBook => ResourceManager.GetString(nameof(IncreaseReinforcingRatioFollowingBook), Culture);
        internal static string IncreaseReinforcingRatioFollowingBook525RequiredP => ResourceManager.GetString(nameof(IncreaseReinforcingRatioFollowingBook525RequiredP), Culture);
        internal static string IncreaseReinforcingRatioRequiredP => ResourceManager.GetString(nameof(IncreaseReinforcingRatioRequiredP), Culture);
        internal static string Ok => ResourceManager.GetString(nameof(Ok), Culture);
        internal static string OptionHeader => ResourceManager.GetString(nameof(OptionHeader), Culture);
        internal static string ThusTheProofIsNotPossiblePleaseChooseAnOption => ResourceManager.GetString(nameof(ThusTheProofIsNotPossiblePleaseChooseAnOption), Culture);
    }
}
