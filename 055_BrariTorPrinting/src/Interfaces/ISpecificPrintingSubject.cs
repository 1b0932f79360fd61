/*
 * Section-wise printing contract: header, graphic, input, calculation and detail results, each
 * drawn onto a Graphics surface for a given page.
 */
using System.Drawing;

namespace BrariTor.Printing.Interfaces
{
    interface ISpecificPrintingSubject
    {
        void printHeader(Graphics g, int page);
        void printGraphic(Graphics g, int page);
        void printInput(Graphics g, int page);
        void printCalculation(Graphics g, int page);
        void printDetailResults(Graphics g, int page);
    }
}
