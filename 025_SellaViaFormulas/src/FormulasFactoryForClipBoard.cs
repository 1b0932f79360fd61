using System;
using System.Drawing;
using System.IO;
using System.Windows.Forms;
using System.Windows.Media.Imaging;
using PixelFormat = System.Drawing.Imaging.PixelFormat;
using Rectangle = System.Drawing.Rectangle;


namespace SellaVia.Formulas
{
    /// <summary>
    /// Renders LaTeX with WpfMath and puts the result on the clipboard as an opaque image.
    /// </summary>
    internal class FormulasFactoryForClipBoard
    {
        public FormulasFactoryForClipBoard()
        {

        }

        public void CopyToClipboard(string latex, double scale = 20, string systemTextFontName = "Arial")
        {
            // Copy the equation written using LaTeX code to cliborad with white background.

            // Convert the LaTeX code into an a static WPF ImageSource.
            var parser = new WpfMath.TexFormulaParser();
            var formula = parser.Parse(latex);
            // Parse throws on invalid LaTeX here; unlike the other factories, nothing catches it.
            var renderer = formula.GetRenderer(WpfMath.TexStyle.Display, scale, systemTextFontName);

            // Render this ImageSource using a RenderTargetBitmap
            var bitmapBrush = renderer.RenderToBitmap(0, 0, 300);

            // The PNG round trip keeps the alpha channel, so the formula reaches GDI+ still on a
            // transparent background.
            var bitmap = BitmapFromSource(bitmapBrush);

            // Flattening onto white keeps transparent pixels from showing up black or
            // unpredictable in programs that paste the image.
            Clipboard.SetImage(Transparent2Color(bitmap, System.Drawing.Color.White));
        }

        private Bitmap BitmapFromSource(BitmapSource bitmapsource)
        {
            // Convert ImageSource to Bitmap class .
            Bitmap bitmap;
            // GDI+ needs the stream as long as a Bitmap read from it lives, so a copy is returned.
            using (var outStream = new MemoryStream())
            {
                var enc = new PngBitmapEncoder(); // or some other encoder
                enc.Frames.Add(BitmapFrame.Create(bitmapsource));
                enc.Save(outStream);
                using (var streamBitmap = new Bitmap(outStream))
                {
                    bitmap = new Bitmap(streamBitmap);
                }
            }

            return bitmap;
        }

        private Bitmap Transparent2Color(Bitmap bmp1, Color target)
        {
            // Same size as the source, so every source pixel lands on the cleared background.
            Bitmap bmp2 = new Bitmap(bmp1.Width, bmp1.Height);

            Rectangle bounds = new Rectangle(new System.Drawing.Point(0, 0), bmp1.Size);

            using (Graphics G = Graphics.FromImage(bmp2))
            {
                // Clear first so the drawn image composites over the target colour instead of
                // transparency.
                G.Clear(target);
                G.DrawImageUnscaledAndClipped(bmp1, bounds);
            }
            return bmp2;
        }
    }
}
