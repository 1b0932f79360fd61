/*
 * Bit flags choosing which cell edges BaseCell.Draw strokes; combine with |.
 */
using System;

namespace FentaVan.Printing.Table.TableCells
{
    [Flags]
    public enum EFrameCell
    {
        none = 0,
        left = 1,
        right = 2,
        top = 4,
        bottom = 8
    }
}
