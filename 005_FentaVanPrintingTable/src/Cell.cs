/*
 * Default ICell implementation that Table creates for every header and body cell. It spans one
 * column, draws its frame, and starts with no content.
 */
using FentaVan.Printing.Table;

namespace FentaVan.Printing.Table
{
    class Cell : ICell
    {
        public Cell()
        {
            ColumnSpan = 1;
            IsDrawCellFrame = true;
        }

        #region ICell 成员

        public int ColumnSpan
        {
            get;
            set;
        }

        public ICellContent Content
        {
            get;
            set;
        }

        public bool IsDrawCellFrame
        {
            get;
            set;
        }

        #endregion
    }
}
