/*
 * Draws the result pages for a position. The constructor builds one SpecificPrintingSubject that
 * carries the load-area items and the table results repository. Draw, reached through the base
 * class once the Graphics is prepared, always writes the input section. When calculation results
 * exist it then writes the calculation and detail sections, in that order.
 */
namespace BrariTor.Printing
{
    using System;
    using System.Drawing;
    using System.Linq;
    using SellaVia;
    using SellaVia.Common;
    using BrariTor.Printing.Class.SpecificPrinting.Long;
    using BrariTor.Printing.Interfaces;
    using BrariTor.Printing.LoadArea;
    using BrariTor.Project;
    using BrariTor.Services;

    internal class PrintingResultSubject : APrintingSubject
    {
        internal PrintingResultSubject(Print_PHYSICAL printer, PageFrame pageFrame
            , IPosition position
            , System.IServiceProvider serviceContainer
            , ITableResultsRepository tableResultsRepository)
            : base(printer, pageFrame, serviceContainer)
        {
            // ToList runs the factory's sequence once, at construction, instead of on each page
            // draw.
            this.SpecificPrinting = new SpecificPrintingSubject(this.ServiceContainer, this.PageFrame)
            {
                LoadAreaItems = LoadAreaPrintingItemFactory.CreateItems(serviceContainer, position).ToList()
                ,
                TableResultsRepository = tableResultsRepository,
            };
        }

        private ISpecificPrintingSubject SpecificPrinting { get; set; }

        internal override void Draw(Graphics g, int page)
        {
            if (this.SpecificPrinting != null)
            {
                this.SpecificPrinting.printInput(g, page);

                // Without a calculation service or its Results, only the input section is printed.
                var calcService = this.ServiceContainer.GetService<ICalculationService>();
                if (calcService?.Results != null)
                {
                    this.SpecificPrinting.printCalculation(g, page);
                    this.SpecificPrinting.printDetailResults(g, page);
                }
            }
        }
    }
}
