/*
 * Draws a table cell split into a left and a right half under a centered heading. TopText sits at
 * the top center of the whole cell, and MidLeftText and MidRightText are centered in their halves.
 * LeftText and RightText sit at the bottom left and bottom right of each half, and a thin line
 * marks the split. Null or empty texts are skipped.
 */
namespace BrariTor.Printing.TableCells
{
    using System.Drawing;

    internal class ColumnSpan2Cell : BaseCell
    {
        public ColumnSpan2Cell(Font font)
        {
            this.Font = font;
            this.LeftFormat = new StringFormat()
            {
                LineAlignment = StringAlignment.Far,
                Alignment = StringAlignment.Near,
            };
            this.RightFormat = new StringFormat()
            {
                LineAlignment = StringAlignment.Far,
                Alignment = StringAlignment.Far,
            };
            this.TopFormat = new StringFormat()
            {
                LineAlignment = StringAlignment.Near,
                Alignment = StringAlignment.Center,
            };
            this.MidFormat = new StringFormat()
            {
                LineAlignment = StringAlignment.Center,
                Alignment = StringAlignment.Center,
            };
        }

        private StringFormat LeftFormat { get; set; }

        private StringFormat RightFormat { get; set; }

        private StringFormat MidFormat { get; set; }

        private StringFormat TopFormat { get; set; }

        public Font Font { get; set; }

        public string TopText { get; set; }

        public string MidLeftText { get; set; }

        public string MidRightText { get; set; }

        public string LeftText { get; set; }

        public string RightText { get; set; }

        public override void Draw(Graphics g, RectangleF rect)
        {
            // The bottom texts are inset by one page unit from the half edges. With a cell 40 wide
            // at X 0, the left box spans 1 to 19 and the right box 21 to 39.
            int margin = 1;
            if (!string.IsNullOrEmpty(this.TopText))
            {
                g.DrawString(this.TopText, this.Font, Brushes.Black, rect, this.TopFormat);
            }

            if (!string.IsNullOrEmpty(this.MidLeftText))
            {
                RectangleF rect2 = new RectangleF(rect.X, rect.Y, rect.Width / 2, rect.Height);
                g.DrawString(this.MidLeftText, this.Font, Brushes.Black, rect2, this.MidFormat);
            }

            if (!string.IsNullOrEmpty(this.MidRightText))
            {
                RectangleF rect2 = new RectangleF(rect.X + rect.Width / 2, rect.Y, rect.Width / 2, rect.Height);
                g.DrawString(this.MidRightText, this.Font, Brushes.Black, rect2, this.MidFormat);
            }

            // The same LeftText and RightText are drawn into this left-half box and again into the
            // right-half box below, so both halves show the same bottom pair.
            RectangleF rect3 = new RectangleF(rect.X + margin, rect.Y, rect.Width / 2 - 2 * margin, rect.Height);
            if (!string.IsNullOrEmpty(this.LeftText))
            {
                g.DrawString(this.LeftText, this.Font, Brushes.Black, rect3, this.LeftFormat);
            }

            if (!string.IsNullOrEmpty(this.RightText))
            {
                g.DrawString(this.RightText, this.Font, Brushes.Black, rect3, this.RightFormat);
            }

            rect3 = new RectangleF(rect.X + rect.Width / 2 + margin, rect.Y, rect.Width / 2 - 2 * margin, rect.Height);
            if (!string.IsNullOrEmpty(this.LeftText))
            {
                g.DrawString(this.LeftText, this.Font, Brushes.Black, rect3, this.LeftFormat);
            }

            if (!string.IsNullOrEmpty(this.RightText))
            {
                g.DrawString(this.RightText, this.Font, Brushes.Black, rect3, this.RightFormat);
            }

            // The divider starts one third of the way down, leaving the top third where TopText
            // sits undivided. For a cell 12 high at Y 0, it runs from 4 to 12 at the horizontal
            // middle.
            g.DrawLine(new Pen(Brushes.Black, 0.25f), rect.X + rect.Width / 2, rect.Y + rect.Height / 3, rect.X + rect.Width / 2, rect.Y + rect.Height);
        }
    }
}
