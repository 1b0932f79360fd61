/*
 * Draws one string centered both ways in the cell and skips null or empty text. Format is created
 * centered but is public, so callers can change the alignment or replace it after construction.
 */
namespace BrariTor.Printing.TableCells
{
    using System.Drawing;

    internal class TextCell : BaseCell
    {
        public TextCell(string text, Font font)
        {
            this.Text = text;
            this.Font = font;
            this.Format = new StringFormat();
            this.Format.LineAlignment = StringAlignment.Center;
            this.Format.Alignment = StringAlignment.Center;
        }

        public string Text { get; set; }

        public Font Font { get; set; }

        public StringFormat Format { get; set; }

        public override void Draw(Graphics g, RectangleF rect)
        {
            if (!string.IsNullOrEmpty(this.Text))
            {
                g.DrawString(this.Text, this.Font, Brushes.Black, rect, this.Format);
            }
        }
    }
}
