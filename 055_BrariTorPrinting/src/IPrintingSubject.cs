/*
 * Contract for output drawn page by page onto a Graphics surface, with a page count and
 * black-white and fax switches.
 */
using System.Drawing;

namespace BrariTor.Printing
{
    interface IPrintingSubject
    {
        bool ColorBlackWhite { get; set; }
        bool OptimizedForFax { get; set; }
        int PageCount { get; }
        void Draw(Graphics g, int page);
    }
}
