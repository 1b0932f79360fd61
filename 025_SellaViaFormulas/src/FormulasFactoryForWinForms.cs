/*
 * Draws LaTeX formulas onto GDI+ surfaces. It parses them with WpfMath, renders them to WPF
 * geometry and hands that geometry to GraphicsRenderer, or it produces a Bitmap from a rendered
 * image. Draw records the geometry bounds in CurrentBounds, so that property reflects the last
 * successful Draw call; GetBounds computes the same bounds without drawing. A parse failure makes
 * Draw do nothing and GetBounds return a zero rectangle, while GetBitmap lets the failure
 * propagate.
 */
using System;
using WpfMath;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows;
using System.Windows.Media;
using System.Windows.Media.Imaging;
using System.IO;
using WpfMath.Parsers;
using WpfMath.Rendering;

namespace SellaVia.Formulas
{
    public class FormulasFactoryForWinForms
    {
        private readonly TexFormulaParser _formulaParser = new TexFormulaParser();
        private readonly GraphicsRenderer _graphicsRenderer = new GraphicsRenderer();

        public FormulasFactoryForWinForms(){ }

        /// <summary>
        /// Set only by Draw, from the geometry bounds before the vertical shift; it stays unchanged
        /// when parsing fails.
        /// </summary>
        public Rect CurrentBounds { get; private set; }

        private TexFormula ParseFormula(string input)
        {
            TexFormula formula = null;
            try
            {
                formula = _formulaParser.Parse(input, null);
            }
            catch (Exception)
            {
            }
            return formula;
        }

        public void Draw(Graphics g, string laTeX, System.Drawing.Pen pen,double scale = 1, string fontName = "Arial")
        {
            var formula = ParseFormula(laTeX);
            if (formula == null)
            {
                return;
            }
            var renderer = formula.GetRenderer(TexStyle.Display, scale, fontName);
            var group = renderer.RenderToGeometry(0, 0) as GeometryGroup;
            CurrentBounds = group.Bounds;

            var s = g.Save();
            var translateMatrix = new System.Drawing.Drawing2D.Matrix();
            // Moves the formula so that the vertical middle of its bounds lands on y = 0 of the
            // caller's origin; for example, Top -10 and Height 30 give a shift of -(-10 + 15) =
            // -5.
            translateMatrix.Translate(0f, -(float)(group.Bounds.Top + (group.Bounds.Height / 2)));
            System.Drawing.Drawing2D.Matrix transformMatrix = g.Transform;
            // Graphics.Transform hands back a copy, so the matrix is combined here and assigned
            // back. Multiply prepends by default, so the shift acts in the formula's own
            // coordinates before the caller's transform.
            transformMatrix.Multiply(translateMatrix);
            g.Transform = transformMatrix;
            if (pen.Color.Equals(System.Drawing.Brushes.Black))
                _graphicsRenderer.Render(g, group, pen, System.Drawing.Brushes.Black);
            else
            using(SolidBrush solidBrush = new SolidBrush(pen.Color))
            {
                // The fill uses the pen's colour, and the brush is disposed once rendering ends.
                _graphicsRenderer.Render(g, group, pen, solidBrush);
            }
            // Restoring the saved state undoes the added translation.
            g.Restore(s);
        }

        public Bitmap GetBitmap(string laTeX, double scale = 1, string fontName = "Arial")
        {
        
            var parser = new WpfMath.TexFormulaParser();
            var formula = parser.Parse(laTeX);
            var renderer = formula.GetRenderer(WpfMath.TexStyle.Display, scale, fontName);

            // Render this ImageSource using a RenderTargetBitmap
            var bitmapBrush = renderer.RenderToBitmap(0, 0, 300);

            var bitmap = BitmapFromSource(bitmapBrush);

            return bitmap;
        }

        private Bitmap BitmapFromSource(BitmapSource bitmapsource)
        {
            // Convert ImageSource to Bitmap class .
            Bitmap bitmap;
            using (var outStream = new MemoryStream())
            {
                var enc = new PngBitmapEncoder(); // or some other encoder
                enc.Frames.Add(BitmapFrame.Create(bitmapsource));
                enc.Save(outStream);
                // The stream is disposed when its using block ends, so a detached copy is made
                // while the stream-backed bitmap is still valid.
                using (var streamBitmap = new Bitmap(outStream))
                {
                    bitmap = new Bitmap(streamBitmap);
                    // Gives the copy the same reported resolution as the decoded PNG.
                    bitmap.SetResolution(streamBitmap.HorizontalResolution, streamBitmap.VerticalResolution);
                }
            }

            return bitmap;
        }

        public System.Windows.Rect GetBounds(string laTeX, double scale = 1, string fontName = "Arial")
        {
            var formula = ParseFormula(laTeX);
            if (formula == null)
            {
                return new Rect();
            }
            var renderer = formula.GetRenderer(TexStyle.Display, scale, fontName);
            var group = renderer.RenderToGeometry(0, 0) as GeometryGroup;
            return group.Bounds;
            
        }
    }
}
