/*
 * Print content for a load area: static and fatigue result text lines, plus graphic results with a
 * bitmap and placed texts.
 */
using System.Collections.Generic;
using BrariTor.Printing.Interfaces;
using PrintTable = FentaVan.Printing.Table.Table;

namespace BrariTor.Printing.LoadArea
{
    interface ILoadAreaPrintingItem
    {
        List<string> Static { get; }
        List<string> Fatigue { get; }
        IGraphicResults Graphic { get; }
    }
}
