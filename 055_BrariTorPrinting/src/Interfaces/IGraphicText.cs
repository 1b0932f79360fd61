/*
 * A text item to place on a graphic: insert point, horizontal and vertical alignment, and an
 * integer inclination.
 */
using System.Drawing;

namespace BrariTor.Printing.Interfaces
{
    interface IGraphicText
    {
        string Text { get; }
        PointF InsertPoint { get; }
        StringAlignment Alignment { get; }
        StringAlignment LineAlignment { get; }
        int Inclination { get; }
    }
}
