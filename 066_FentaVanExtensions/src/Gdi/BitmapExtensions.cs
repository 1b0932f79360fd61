namespace FentaVan.Extensions.Gdi
{
    using System.Drawing;
    using System.Drawing.Imaging;

    /// <summary>
    /// GDI+ helpers for bitmaps.
    /// </summary>
    public static class BitmapExtensions
    {
        /// <summary>
        /// A grey copy of the bitmap (luminance 0.3 R + 0.59 G + 0.11 B), e.g. a logo for a black-and-white print.
        /// </summary>
        public static Bitmap GrayScaleGdi(this Bitmap original)
        {
            var gray = new Bitmap(original.Width, original.Height);
            var matrix = new ColorMatrix(new[]
            {
                new[] { 0.3f, 0.3f, 0.3f, 0f, 0f },
                new[] { 0.59f, 0.59f, 0.59f, 0f, 0f },
                new[] { 0.11f, 0.11f, 0.11f, 0f, 0f },
                new[] { 0f, 0f, 0f, 1f, 0f },
                new[] { 0f, 0f, 0f, 0f, 1f },
            });
            using (var g = Graphics.FromImage(gray))
            using (var attributes = new ImageAttributes())
            {
                attributes.SetColorMatrix(matrix);
                g.DrawImage(original, new Rectangle(0, 0, original.Width, original.Height), 0, 0, original.Width, original.Height, GraphicsUnit.Pixel, attributes);
            }

            return gray;
        }
    }
}
