/*
 * Describes one text label by its text, insertion point and inclination, with horizontal and
 * vertical alignment both defaulting to Center.
 */
using System.Drawing;
using BrariTor.Printing.Interfaces;

namespace BrariTor.Printing
{
    internal class GraphicText : IGraphicText
    {

        public PointF InsertPoint { get; set; }

        public string Text { get; set; }

        public int Inclination { get; set; }

        public StringAlignment Alignment { get; set; } = StringAlignment.Center;

        public StringAlignment LineAlignment { get; set; } = StringAlignment.Center;
    }
}
