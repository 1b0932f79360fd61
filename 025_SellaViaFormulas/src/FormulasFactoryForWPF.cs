/*
 * Turns LaTeX text into WPF output. It parses the text, gets a display-style renderer at the given
 * scale and font, and then draws into a caller's DrawingContext, wraps a DrawingVisual in an
 * element, or renders a bitmap frame. Draw and GetFrameworkElement share one parser and quietly do
 * nothing when the input fails to parse. GetImageSource uses a fresh parser and lets parse errors
 * reach the caller.
 */
using System;
using System.Windows;
using System.Windows.Media;
using System.Windows.Media.Imaging;
using WpfMath;
using WpfMath.Controls;
using WpfMath.Rendering;

namespace SellaVia.Formulas
{
    public class FormulasFactoryForWPF
    {
        private readonly TexFormulaParser _formulaParser = new TexFormulaParser();

        public FormulasFactoryForWPF() { }

        /// <summary>
        /// Any exception from parsing is swallowed and turned into null, which callers treat as
        /// nothing to draw.
        /// </summary>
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

        public void Draw(DrawingContext drawingContext, string laTeX, double scale = 1, string fontName = "Arial")
        {
            var formula = ParseFormula(laTeX);
            if (formula == null)
            {
                return;
            }
            var renderer = formula.GetRenderer(TexStyle.Display, scale, fontName);
            renderer.Render(drawingContext, 0, 0);
        }

        public FrameworkElement GetFrameworkElement(string laTeX, double scale = 1, string fontName = "Arial")
        {
            var formula = ParseFormula(laTeX);
            if (formula == null)
            {
                return null;
            }

            var renderer = formula.GetRenderer(TexStyle.Display, scale, fontName);
            var drawingVisual = new DrawingVisual();
            // Drawing content is committed to the visual only when the context is closed, so it is
            // disposed before the visual is wrapped.
            using (var context = drawingVisual.RenderOpen())
            {
                renderer.Render(context, 0, 0);
            }
            var result = new VisualContainerElement
            {
                Visual = drawingVisual
            };
            return result;
        }

        public ImageSource GetImageSource(string laTeX, double scale = 1, string fontName = "Arial")
        {
            var parser = new WpfMath.TexFormulaParser();
            var formula = parser.Parse(laTeX);
            var renderer = formula.GetRenderer(WpfMath.TexStyle.Display, scale, fontName);

            // Render this ImageSource using a RenderTargetBitmap
            var bitmapBrush = renderer.RenderToBitmap(0, 0, 300);
            // The encoder is never saved; it only wraps the bitmap in a BitmapFrame, which is
            // returned as the ImageSource.
            var image = new PngBitmapEncoder();
            image.Frames.Add(BitmapFrame.Create(bitmapBrush));
            return image.Frames[0];
        }
    }
}
