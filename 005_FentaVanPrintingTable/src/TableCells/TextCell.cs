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
                // Drawn as FormatCell draws, placed by the cell's StringFormat and through FString:
                // libgdiplus draws no DrawString into a rectangle on a millimetre page.
                new FormatCell(Text, Font) { Format = Format }.Draw(g, rect);
            }
        }
    }
}
