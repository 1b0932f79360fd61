/*
 * Prepares a GDI+ Graphics for one printed page and then passes it to the subclass's Draw. The
 * explicit IPrintingSubject.Draw sets millimetre units, turns the page for landscape settings,
 * clips to the frame's client area, calls the abstract Draw and finally records the page count
 * from the PageFrame.
 */
namespace BrariTor.Printing
{
    using System;
    using System.Drawing;
    using SellaVia;

    /// <summary>
    /// This is the base type of all the Printing objects
    /// </summary>
    internal abstract class APrintingSubject : IPrintingSubject
    {

        protected APrintingSubject(Print_PHYSICAL printer, PageFrame pageFrame, IServiceProvider serviceContainer)
        {
            this.Printer = printer;
            this.PageFrame = pageFrame;
            this.ServiceContainer = serviceContainer;
        }

        public bool ColorBlackWhite { get; set; }

        public bool OptimizedForFax { get; set; }

        public int PageCount { get; private set; }

        protected Print_PHYSICAL Printer { get; private set; }

        protected PageFrame PageFrame { get; private set; }

        protected IServiceProvider ServiceContainer { get; private set; }

        void IPrintingSubject.Draw(Graphics g, int page)
        {
            g.PageUnit = GraphicsUnit.Millimeter;
            g.PageScale = 1.0F;
            if (this.Printer.PrintDocument.DefaultPageSettings.Landscape)
            {
                this.Printer.Drive270(ref g);
            }
            // The clip comes after the unit and rotation changes because GDI+ reads the rectangle
            // in the current world coordinates.
            g.SetClip(this.PageFrame.ClientBound);
            this.Draw(g, page);
            // This is read after drawing, so it uses the row the PageFrame has reached by then.
            this.PageCount = this.PageFrame.get_PageOfRow(this.PageFrame.Row);
        }

        internal abstract void Draw(Graphics g, int page);
    }
}
