/*
 * Base for table cell contents: Draw paints nothing by default, and each subclass overrides it to
 * lay out its text inside the given rectangle.
 */
namespace BrariTor.Printing.TableCells
{
    using System.Drawing;
    using FentaVan.Printing.Table;

    internal abstract class BaseCell : ICellContent
    {
        public BaseCell()
        {
        }

        public Brush Background { get; set; }

        public virtual void Draw(Graphics g, RectangleF rect)
        {
        }
    }
}
