/*
 * Draws a table cell with a centered heading at the top and a pair of texts at its bottom left and
 * bottom right. A heading without markup tags is drawn directly. A heading with tags is rendered
 * by FString and centered horizontally by measuring the heading with its tags stripped. Null or
 * empty texts are skipped.
 */
namespace BrariTor.Printing.TableCells
{
    using System.Drawing;
    using System.Text.RegularExpressions;
    using SellaVia;

    internal class LeftTopRightTextCell : BaseCell
    {
        public LeftTopRightTextCell(string topText, string leftText, string rightText, Font font)
            : base()
        {
            this.LeftText = leftText;
            this.RightText = rightText;
            this.TopText = topText;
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
        }

        public string LeftText { get; set; }

        public string TopText { get; set; }

        public string RightText { get; set; }

        public Font Font { get; set; }

        private StringFormat LeftFormat { get; set; }

        private StringFormat TopFormat { get; set; }

        private StringFormat RightFormat { get; set; }

        public override void Draw(Graphics g, RectangleF rect)
        {
            int margin = 1;

            if (!string.IsNullOrEmpty(this.TopText))
            {
                // The pattern only asks for "</", two more slashes and "/>", so any text shaped
                // like "</BOLD/x/>" takes the FString path.
                if (!Regex.IsMatch(this.TopText, @"</.*/.*/>"))
                {
                    g.DrawString(this.TopText, this.Font, Brushes.Black, rect, this.TopFormat);
                }
                else
                {
                    FString fString = new FString();
                    var s = this.GetPurText(this.TopText);
                    // The start x is the cell's middle minus half the plain text's width. In a
                    // cell at X 10 that is 40 wide, a plain width of 12 starts the heading at 24.
                    fString.Draw(this.TopText, g, this.Font, Brushes.Black, rect.X + rect.Width / 2 - g.MeasureString(s, this.Font).Width / 2, rect.Y);
                }
            }

            RectangleF rect0 = new RectangleF(rect.X + margin, rect.Y, rect.Width - 2 * margin, rect.Height);

            if (!string.IsNullOrEmpty(this.LeftText))
            {
                g.DrawString(this.LeftText, this.Font, Brushes.Black, rect0, this.LeftFormat);
            }

            if (!string.IsNullOrEmpty(this.RightText))
            {
                g.DrawString(this.RightText, this.Font, Brushes.Black, rect0, this.RightFormat);
            }
        }

        /// <summary>
        /// Replaces each single tag with its inner value and drops tab marks entirely, so
        /// "a&lt;/BOLD/b/&gt;" becomes "ab" and "&lt;/TAB/5/&gt;c" becomes "c". The result is used
        /// only for measuring.
        /// </summary>
        private string GetPurText(string text)
        {
            foreach (Match match in Regex.Matches(text, @"</ *\w* */( *[^/]* *)/>"))
            {
                string g = match.Value;
                string value = match.Groups[1].Value;
                if (g.Contains("TAB"))
                {
                    value = string.Empty;
                }

                text = text.Replace(g, value);
            }
            return text;
        }
    }

}
