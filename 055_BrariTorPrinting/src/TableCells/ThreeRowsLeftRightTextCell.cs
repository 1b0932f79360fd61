/*
 * Draws a cell split into three equal rows, with thin rules below each row. LeftText sits to the
 * left in the first row and RightText to the right in the second, each with an optional small
 * footnote. The third row holds optional extra text whose width and font can differ from the
 * cell's. The right border runs the full height or only past the first two rows, depending on
 * ThirdRowWithRightLine.
 */
namespace BrariTor.Printing.TableCells
{
    using System.Drawing;

    internal class ThreeRowsLeftRightTextCell : BaseCell
    {
        /// <summary>
        /// Both public constructors call this. ThirdRowTextFormat reuses the same StringFormat
        /// object as LeftFormat, so third-row text is left-aligned and vertically centered.
        /// </summary>
        private ThreeRowsLeftRightTextCell()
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

            this.ThirdRowTextFormat = this.LeftFormat;
        }

        /// <summary>
        /// Sets both footnotes to empty strings, because Draw reads their Length and would throw on
        /// null.
        /// </summary>
        public ThreeRowsLeftRightTextCell(string lefttext, string rightText, Font font)
            : this()
        {
            this.LeftText = lefttext;
            this.RightText = rightText;
            this.LeftFootnotes = string.Empty;
            this.RightFootnotes = string.Empty;
            this.Font = font;
        }

        public ThreeRowsLeftRightTextCell(string lefttext, string leftFootnotes, string rightText, string rightFootnotes, Font font)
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

        public string ThirdRowText { get; set; } = string.Empty;

        public Font ThirdRowFont { get; set; }

        private StringFormat ThirdRowTextFormat { get; set; }

        /// <summary>
        /// A negative value means unset. The first Draw with third-row text replaces it with that
        /// rectangle's width, and later draws keep that width even for cells of another width.
        /// </summary>
        public double ThirdRowWidth { get; set; } = -1;

        public bool ThirdRowWithRightLine { get; set; }

        public override void Draw(Graphics g, RectangleF rect)
        {
            int margin = 1;
            // This shifts the text boxes down by 0.15 units but leaves the footnote boxes in
            // place. In a cell 15 high at Y 0, the rows are 0 to 5, 5 to 10 and 10 to 15, and
            // their text boxes start at 0.15, 5.15 and 10.15.
            float topMargin = 0.15f;

            if (!string.IsNullOrEmpty(this.LeftText))
            {
                RectangleF rect0 = new RectangleF(rect.X + margin, rect.Y + topMargin, rect.Width - 2 * margin, rect.Height / 3);
                g.DrawString(this.LeftText, this.Font, Brushes.Black, rect0, this.LeftFormat);
            }

            if (!string.IsNullOrEmpty(this.RightText))
            {
                RectangleF rect0 = new RectangleF(rect.X + margin, rect.Y + topMargin + rect.Height / 3, rect.Width - 2 * margin, rect.Height / 3);
                g.DrawString(this.RightText, this.Font, Brushes.Black, rect0, this.RightFormat);
            }

            // Check whether LeftFootnotes or RightFootnotes has text
            if (this.LeftFootnotes.Length > 0 || this.RightFootnotes.Length > 0)
            {
                // Footnotes use the cell font's family at 5 points and are placed at the top right
                // of row one and the top left of row two. The font is disposed after both are
                // drawn.
                using (Font font = new Font(this.Font.FontFamily, 5))
                {
                    RectangleF rect1 = new RectangleF(rect.X + margin, rect.Y, rect.Width - 2 * margin, rect.Height / 3);
                    g.DrawString(this.LeftFootnotes, font, Brushes.Black, rect1, this.LeftFootnotesFormat);
                    rect1 = new RectangleF(rect.X + margin, rect.Y + rect.Height / 3, rect.Width - 2 * margin, rect.Height / 3);
                    g.DrawString(this.RightFootnotes, font, Brushes.Black, rect1, this.RightFootnotesFormat);
                }
            }

            g.DrawLine(new Pen(Brushes.Black, 0.25f), rect.X, rect.Y + rect.Height / 3, rect.X + rect.Width, rect.Y + rect.Height / 3);
            g.DrawLine(new Pen(Brushes.Black, 0.25f), rect.X, rect.Y + rect.Height * 2 / 3, rect.X + rect.Width, rect.Y + rect.Height * 2 / 3);
            g.DrawLine(new Pen(Brushes.Black, 0.25f), rect.X, rect.Y + rect.Height, rect.X + rect.Width, rect.Y + rect.Height);
            // With ThirdRowWithRightLine false, the right border stops at two thirds of the
            // height, which leaves the third row open on the right.
            g.DrawLine(new Pen(Brushes.Black, 0.25f), rect.X + rect.Width, rect.Y, rect.X + rect.Width, rect.Y + rect.Height * (this.ThirdRowWithRightLine ? 1f : 0.6666667f));

            if (this.ThirdRowText.Length > 0)
            {
                if (this.ThirdRowWidth < 0)
                {
                    this.ThirdRowWidth = rect.Width;
                }

                if (this.ThirdRowFont == null)
                {
                    this.ThirdRowFont = this.Font;
                }

                RectangleF rect0 = new RectangleF(rect.X + margin, rect.Y + topMargin + rect.Height * 2 / 3, (float)this.ThirdRowWidth - 2 * margin, rect.Height / 3);
                g.DrawString(this.ThirdRowText, this.ThirdRowFont, Brushes.Black, rect0, this.ThirdRowTextFormat);
            }
        }

    }
}
