/*
 * A bitmap paired with the text items to be placed on it.
 */
using System.Collections.Generic;
using System.Drawing;

namespace BrariTor.Printing.Interfaces
{
    interface IGraphicResults
    {
        Bitmap Image { get; }
        List<IGraphicText> Texts { get; }
    }
}
