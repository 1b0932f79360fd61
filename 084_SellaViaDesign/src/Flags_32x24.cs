/*
 * Each flag's pack URI is built at compile time by joining the shared Folder prefix with a file
 * name, so every member is a constant string that attributes and XAML can use.
 */
namespace SellaVia.Design.Images.Media
{
    /// <summary>
    /// The pack URIs of the country flags (32 x 24) that the language and design-code lists show.
    /// </summary>
    public static class Flags_32x24
    {
        /// <summary>
        /// Every flag URI starts with this prefix, so changing it moves all of them at once.
        /// </summary>
        private const string Folder = "pack://application:,,,/SellaVia.Design;component/Images/Media/Flags_32x24/";

        /// <summary>
        /// Each file name repeats its constant's name, so BE_FR resolves to Flags_32x24/BE_FR.png;
        /// a new flag needs both the png and a constant in the same pattern.
        /// </summary>
        public const string A = Folder + "A.png";
        public const string BE = Folder + "BE.png";
        public const string BE_FR = Folder + "BE_FR.png";
        public const string BE_NL = Folder + "BE_NL.png";
        public const string CSR = Folder + "CSR.png";
        public const string EU = Folder + "EU.png";
        public const string FRA = Folder + "FRA.png";
        public const string GBR = Folder + "GBR.png";
        public const string GER = Folder + "GER.png";
        public const string HUN = Folder + "HUN.png";
        public const string ITA = Folder + "ITA.png";
        public const string NL = Folder + "NL.png";
        public const string NOR = Folder + "NOR.png";
        public const string PL = Folder + "PL.png";
        public const string SPA = Folder + "SPA.png";
        public const string SWE = Folder + "SWE.png";
        public const string Swiss = Folder + "Swiss.png";
        public const string USA = Folder + "USA.png";
    }
}
