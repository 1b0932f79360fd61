using System.Drawing;
using SellaVia;

namespace FentaVan.Printing.Table.TableCells
{
    public class TextCell : BaseCell
    {
        public TextCell(string text, Font font)
        {
            Text = text;
            Font = font;

            Format = new StringFormat();
            Format.LineAlignment = StringAlignment.Center;
            Format.Alignment = StringAlignment.Center;
        }

        public string Text { get; set; }

        public Font Font { get; set; }

        public StringFormat Format { get; set; }

        public override void Draw(Graphics g, RectangleF rect)
        {
            base.Draw(g, rect);

            if (!string.IsNullOrEmpty(Text))
            {
                // Unlike FormatCell, alignment is left to DrawString with the cell's StringFormat,
                // which clips the text to the rectangle.
                g.DrawString(Text, Font, Brushes.Black, rect, Format);
            }
        }
    }
}
