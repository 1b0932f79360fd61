/*
 * Draws a cell split into two equal rows by one thin horizontal rule. LeftText is left-aligned in
 * the top row and RightText is right-aligned in the bottom row, both vertically centered. Optional
 * footnotes are drawn small at the top of each row, the left one right-aligned and the right one
 * left-aligned. Null or empty main texts are skipped.
 */
namespace BrariTor.Printing.TableCells
{
    using System.Drawing;

    internal class TwoRowsLeftRightTextCell : BaseCell
    {
        /// <summary>
        /// Only the public constructors call this, so every instance gets the four formats before
        /// its texts and font are set.
        /// </summary>
        private TwoRowsLeftRightTextCell()
        {
            this.LeftFormat = new StringFormat()
            {
                LineAlignment = StringAlignment.Center,
                Alignment = StringAlignment.Near,
            };
            this.RightFormat = new StringFormat()
            {
                LineAlignment = StringAlignment.Center,
                Alignment = StringAlignment.Far,
            };

            this.LeftFootnotesFormat = new StringFormat()
            {
                LineAlignment = StringAlignment.Near,
                Alignment = StringAlignment.Far,
            };
            this.RightFootnotesFormat = new StringFormat()
            {
                LineAlignment = StringAlignment.Near,
                Alignment = StringAlignment.Near,
            };
        }

        /// <summary>
        /// Footnotes start as empty strings, which Draw needs because it reads their Length
        /// directly.
        /// </summary>
        public TwoRowsLeftRightTextCell(string lefttext, string rightText, Font font)
            : this()
        {
            this.LeftText = lefttext;
            this.RightText = rightText;
            this.LeftFootnotes = string.Empty;
            this.RightFootnotes = string.Empty;
            this.Font = font;
        }

        public TwoRowsLeftRightTextCell(string lefttext, string leftFootnotes, string rightText, string rightFootnotes, Font font)
            : this()
        {
            this.LeftText = lefttext;
            this.RightText = rightText;
            this.LeftFootnotes = leftFootnotes;
            this.RightFootnotes = rightFootnotes;
            this.Font = font;
        }

        public string LeftText { get; set; }

        public string RightText { get; set; }

        public string LeftFootnotes { get; set; }

        public string RightFootnotes { get; set; }

        public Font Font { get; set; }

        private StringFormat LeftFormat { get; set; }

        private StringFormat RightFormat { get; set; }

        private StringFormat LeftFootnotesFormat { get; set; }

        private StringFormat RightFootnotesFormat { get; set; }
        
        public override void Draw(Graphics g, RectangleF rect)
        {
            // The text boxes are inset by one page unit on both sides. A cell 30 wide at X 0 gives
            // text boxes from 1 to 29, and with a height of 10 the rows span 0 to 5 and 5 to 10.
            int margin = 1;

            if (!string.IsNullOrEmpty(this.LeftText))
            {
                RectangleF rect0 = new RectangleF(rect.X + margin, rect.Y, rect.Width - 2 * margin, rect.Height / 2);
                g.DrawString(this.LeftText, this.Font, Brushes.Black, rect0, this.LeftFormat);
            }

            if (!string.IsNullOrEmpty(this.RightText))
            {
                RectangleF rect0 = new RectangleF(rect.X + margin, rect.Y + rect.Height / 2, rect.Width - 2 * margin, rect.Height / 2);
                g.DrawString(this.RightText, this.Font, Brushes.Black, rect0, this.RightFormat);
            }

            // Check whether LeftFootnotes or RightFootnotes has text
            if (this.LeftFootnotes.Length > 0 || this.RightFootnotes.Length > 0)
            {
                // The footnote font takes the cell font's family at 5 points and is disposed after
                // both footnotes are drawn. Drawing happens if either footnote is non-empty, and
                // an empty one draws nothing.
                using (Font font = new Font(this.Font.FontFamily, 5))
                {
                    RectangleF rect1 = new RectangleF(rect.X + margin, rect.Y, rect.Width - 2 * margin, rect.Height / 2);
                    g.DrawString(this.LeftFootnotes, font, Brushes.Black, rect1, this.LeftFootnotesFormat);
                    rect1 = new RectangleF(rect.X + margin, rect.Y + rect.Height / 2, rect.Width - 2 * margin, rect.Height / 2);
                    g.DrawString(this.RightFootnotes, font, Brushes.Black, rect1, this.RightFootnotesFormat);
                }
            }

            // No outer border is drawn here, only the line between the two rows.
            g.DrawLine(new Pen(Brushes.Black, 0.25f), rect.X, rect.Y + rect.Height / 2, rect.X + rect.Width, rect.Y + rect.Height / 2);
        }

    }
}
