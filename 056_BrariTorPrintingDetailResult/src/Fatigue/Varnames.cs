/*
 * Holds the formatting markup for the variable names used by the fatigue blocks. Symbols are
 * written as SYM or WDS tags and subscripts as BOT tags. Side-aware names append a suffix through
 * Side, so the same variable prints plain, with ",li" or with ",re".
 */
namespace BrariTor.Printing.DetailResult.Fatigue
{
    public static class Varnames
    {
        public const string Alpha = "</SYM/a/>";
        public const string Delta = "</SYM/D/>";
        public const string Gamma = "</SYM/g/>";
        public const string Rho = "</SYM/r/>";
        public const string Sigma = "</SYM/s/>";
        public const string Theta = "</SYM/#113/>";
        public const string ArrowToRight = "</WDS/#232/>";
        public const string LowerEqual = "</SYM/#163/>";

        /// <summary>
        /// These suffixes are appended inside a subscript tag, after the base subscript.
        /// </summary>
        private const string li = ",li";
        private const string re = ",re";

        /// <summary>
        /// Any value other than None or Left maps to the right suffix.
        /// </summary>
        public static string Side(ESide side)
        {
            switch (side)
            {
                case ESide.None:
                    return string.Empty;
                case ESide.Left:
                    return li;
                default:
                    return re;
            }
        }

        public static class ShearCapacity
        {
            public const string VedMin = "V</BOT/Ed,min/>";
            public const string VedMax = "V</BOT/Ed,max/>";
            public const string Vrdc = "V</BOT/Rd,c/>";
            public const string VrdiMax = "v</BOT/Rdi,max/>";
            public const string DeltaSigma_Rsd = "</SYM/D/></SYM/s/></BOT/Rsd/>";
            public const string DeltaSigma_Rsk = "</SYM/D/></SYM/s/></BOT/Rsk/>";
            public const string Gamma_s = "</SYM/g/></BOT/s/>";
            public const string Gamma_sfat = "</SYM/g/></BOT/s,fat/>";
            public const string Gamma_fat = "</SYM/g/></BOT/fat/>";

            /// <summary>
            /// Example: VEdi(ESide.Left) gives "v&lt;/BOT/Edi,li/&gt;" and VEdi() gives
            /// "v&lt;/BOT/Edi/&gt;".
            /// </summary>
            public static string VEdi(ESide side = ESide.None) { return $"v</BOT/Edi{Side(side)}/>"; }
            /// <summary>
            /// Unlike the other names, this one strips the comma, so the right side gives a
            /// subscript of "re" and ESide.None an empty subscript tag.
            /// </summary>
            public static string CotTheta(ESide side = ESide.None) { return $"cot {Varnames.Theta}</BOT/{Side(side).Replace(",", string.Empty)}/>"; }
            public static string CotThetafat(ESide side = ESide.None) { return $"cot {Varnames.Theta}</BOT/fat{Side(side)}/>"; }
        }

        public static class ShearConnection
        {
            /// <summary>
            /// VedMin, VedMax, DeltaSigma_Rsd and Gamma_fat repeat the markup of the same names in
            /// ShearCapacity.
            /// </summary>
            public const string VedMin = "V</BOT/Ed,min/>";
            public const string VedMax = "V</BOT/Ed,max/>";
            public const string Vedfat = "V</BOT/Ed,fat/>";
            public const string z = "z";
            public const string DeltaSigma_Rsd = "</SYM/D/></SYM/s/></BOT/Rsd/>";
            public const string Gamma_fat = "</SYM/g/></BOT/fat/>";
            public const string Alpha1 = "</SYM/a/></BOT/1/>";
            public const string Alpha2 = "</SYM/a/></BOT/2/>";
            public static string Delta_ved(ESide side = ESide.None) { return $"</SYM/D/>v</BOT/Ed{Side(side)}/>"; }
            /// <summary>
            /// Example: Delta_vrdifatequ(ESide.Right) puts ",re" after the Rdi,fat equ subscript,
            /// inside the same tag.
            /// </summary>
            public static string Delta_vrdifatequ(ESide side = ESide.None) { return $"</SYM/D/>v</BOT/Rdi,fat equ{Side(side)}/>"; }
        }
    }
}
