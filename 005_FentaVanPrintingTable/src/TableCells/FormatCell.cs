/*
 * Cell content that draws Text through FString and places it in the cell by the horizontal and
 * vertical alignment of Format. Draw first lets BaseCell paint the background and edges, then
 * measures the text and computes an anchor point. Measuring draws the text once on an offscreen
 * 1x1 bitmap that copies the target's page unit and scale, then takes the width from FString.
 */
using System;
using System.Drawing;
using System.Text.RegularExpressions;
using SellaVia;

namespace FentaVan.Printing.Table.TableCells
{
    public class FormatCell : BaseCell
    {
        /// <summary>
        /// Used for both measuring and drawing; MeasureString reads its TextWidth after an
        /// offscreen draw.
        /// </summary>
        FString _fString = new FString();
        PointF _ptf = new PointF(0, 0);

        public FormatCell(string text, Font font)
        {
            Text = text;
            Font = font;

            // Defaults to centring both ways; replace or edit Format to change the placement.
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
                SizeF sizeF = MeasureString(g, Text, Font);

                Console.WriteLine(Text);
                Console.WriteLine(GetPurText(Text));

                _fString.VerticalAlignment = Format.LineAlignment;

                float x = 0, y = 0;

                // Horizontal placement: e.g. rect X 10, width 40, text width 12 centres at x = 24;
                // Far puts the text's right edge on rect.Right.
                switch (Format.Alignment)
                {
                    case StringAlignment.Near:
                        x = rect.X;
                        break;
                    case StringAlignment.Center:
                        x = rect.X + (rect.Width - sizeF.Width) / 2;
                        break;
                    case StringAlignment.Far:
                        x = rect.X + rect.Width - sizeF.Width;
                        break;
                }

                // y is an anchor line that FString aligns to through the VerticalAlignment set
                // above, not the text's top; Far uses the bottom edge.
                switch (Format.LineAlignment)
                {
                    case StringAlignment.Near:
                        y = rect.Top;
                        break;
                    case StringAlignment.Center:
                        y = (rect.Bottom + rect.Top) / 2 - 0.5f;
                        break;
                    case StringAlignment.Far:
                        y = rect.Bottom;
                        break;
                }

                _fString.Draw(Text, g, Font, Brushes.Black, x, y);
            }
        }

        private string GetPurText(string text)
        {
            foreach (Match match in Regex.Matches(text, @"</ *\w*(\+\w*)? */?(( *[^/]* *))?/>"))
            {
                string tag = match.Value;
                string content = match.Groups[2].Value;

                if (Regex.IsMatch(content, @"\#\d*"))
                    content = "a";

                if (tag.Contains("TAB") || tag.Contains("COLOR"))
                    content = "";

                text = text.Replace(tag, content);
            }

            return text;
        }

        public SizeF MeasureString(Graphics g, string text, Font font)
        {
            // Height comes from the GDI+ measurement; the width is replaced below by FString's own
            // figure.
            SizeF sizeF = g.MeasureString(text, font, _ptf, Format);

            using (Image image = new Bitmap(1, 1))
            {
                Graphics graphics = Graphics.FromImage(image);
                graphics.PageUnit = g.PageUnit;
                graphics.PageScale = g.PageScale;

                // Drawing on the throwaway bitmap with the same unit and scale lets FString
                // compute its width in the target's units.
                _fString.Draw(Text, graphics, Font, Brushes.Black, 0, 0);

                graphics.Dispose();
            }

            sizeF.Width = (float)_fString.TextWidth;

            return sizeF;
        }
    }
}
