/*
 * Base for cell contents that paints an optional background and strokes the edges selected in
 * FrameCell; derived cells call it first and then draw their text on top. Table also fills the
 * background before calling Draw.
 */
using System.Drawing;

namespace FentaVan.Printing.Table.TableCells
{
    public abstract class BaseCell : ICellContent
    {
        public Brush Background { get; set; }

        public EFrameCell FrameCell { get; set; }

        public virtual void Draw(Graphics g, RectangleF rect)
        {
            if (Background != null)
                g.FillRectangle(Background, rect);

            // With no flags set no edges are drawn; otherwise each set flag adds one thin black
            // line.
            if (FrameCell == EFrameCell.none)
                return;

            using (Pen pen = new Pen(Color.Black, 0.25f))
            {
                if ((FrameCell & EFrameCell.left) == EFrameCell.left)
                    g.DrawLine(pen, rect.X, rect.Bottom, rect.X, rect.Top);

                if ((FrameCell & EFrameCell.right) == EFrameCell.right)
                    g.DrawLine(pen, rect.Right, rect.Bottom, rect.Right, rect.Top);

                if ((FrameCell & EFrameCell.bottom) == EFrameCell.bottom)
                    g.DrawLine(pen, rect.X, rect.Bottom, rect.Right, rect.Bottom);

                if ((FrameCell & EFrameCell.top) == EFrameCell.top)
                    g.DrawLine(pen, rect.X, rect.Top, rect.Right, rect.Top);
            }
        }
    }
}
