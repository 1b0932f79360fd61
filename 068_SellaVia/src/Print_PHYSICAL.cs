using System.Drawing;
using System.Drawing.Printing;

namespace SellaVia
{
    /// <summary>
    /// The physical page of a print: the margins in millimetres and the printable area inside them.
    /// </summary>
    public class Print_PHYSICAL
    {
        /// <summary>
        /// Page margins in millimetres.
        /// </summary>
        public class PageMargins
        {
            public int Left { get; set; } = 20;
            public int Right { get; set; } = 10;
            public int Top { get; set; } = 10;
            public int Bottom { get; set; } = 10;
        }

        public PageMargins Margins { get; } = new PageMargins();

        /// <summary>
        /// The area inside the margins, in millimetres from the page's top left corner.
        /// </summary>
        public Rectangle MarginBounds { get; private set; } = new Rectangle(20, 10, 180, 277);

        public PrintDocument PrintDocument { get; private set; }

        /// <summary>
        /// Takes the page size of the document (hundredths of an inch) and sets the area inside the margins.
        /// </summary>
        public void SetMarginBounds(PrintDocument printDocument)
        {
            PrintDocument = printDocument;
            var bounds = printDocument.DefaultPageSettings.Bounds;
            var width = (int)System.Math.Round(bounds.Width * 0.254);
            var height = (int)System.Math.Round(bounds.Height * 0.254);
            MarginBounds = new Rectangle(Margins.Left, Margins.Top, width - Margins.Left - Margins.Right, height - Margins.Top - Margins.Bottom);
        }
    }
}
