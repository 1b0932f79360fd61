namespace BrariTor.Printing.Properties
{
    using System.Drawing;

    /// <summary>
    /// The images of the result graphic: the outline of the slab section (Umriss), the
    /// serviceability girders (GT_*) and the additional girders left and right (ZT_*_li/re) of the
    /// types E, EQ and FDB; the "q_" images are those for a shear load across the girders. They
    /// are embedded in the assembly (Properties/Images) and read anew on every call.
    /// </summary>
    internal static class Resources
    {
        internal static Bitmap Umriss => GetBitmap("Umriss");

        internal static Bitmap q_Umriss => GetBitmap("q_Umriss");

        internal static Bitmap GT_E => GetBitmap("GT_E");

        internal static Bitmap GT_EQ => GetBitmap("GT_EQ");

        internal static Bitmap GT_FDB => GetBitmap("GT_FDB");

        internal static Bitmap q_GT_E => GetBitmap("q_GT_E");

        internal static Bitmap q_GT_EQ => GetBitmap("q_GT_EQ");

        internal static Bitmap q_GT_FDB => GetBitmap("q_GT_FDB");

        internal static Bitmap ZT_E_li => GetBitmap("ZT_E_li");

        internal static Bitmap q_ZT_E_li => GetBitmap("q_ZT_E_li");

        internal static Bitmap ZT_E_re => GetBitmap("ZT_E_re");

        internal static Bitmap q_ZT_E_re => GetBitmap("q_ZT_E_re");

        internal static Bitmap ZT_EQ_li => GetBitmap("ZT_EQ_li");

        internal static Bitmap q_ZT_EQ_li => GetBitmap("q_ZT_EQ_li");

        internal static Bitmap ZT_EQ_re => GetBitmap("ZT_EQ_re");

        internal static Bitmap q_ZT_EQ_re => GetBitmap("q_ZT_EQ_re");

        internal static Bitmap ZT_FDB_li => GetBitmap("ZT_FDB_li");

        internal static Bitmap q_ZT_FDB_li => GetBitmap("q_ZT_FDB_li");

        internal static Bitmap ZT_FDB_re => GetBitmap("ZT_FDB_re");

        internal static Bitmap q_ZT_FDB_re => GetBitmap("q_ZT_FDB_re");

        private static Bitmap GetBitmap(string name)
        {
            var stream = typeof(Resources).Assembly.GetManifestResourceStream($"BrariTor.Printing.Properties.Images.{name}.png");
            return new Bitmap(stream);
        }
    }
}
