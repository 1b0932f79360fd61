/*
 * Pairs a bitmap with a list of text items. The list exists from construction and is filled in
 * place, never replaced.
 */
namespace BrariTor.Printing
{
    using System.Collections.Generic;
    using System.Drawing;
    using BrariTor.Printing.Interfaces;

    internal class GraphicResults : IGraphicResults
    {

        public List<IGraphicText> Texts { get; } = new List<IGraphicText>();

        public Bitmap Image { get; set; }
    }
}
