/*
 * Exposes printing as a service. The container handed over in OnContainerLoadFinished is kept and
 * passed to a new PrintingItem on every Preview or Print call, together with the position to
 * output. OnContainerLoadFinished has to run first, or each item gets a null provider.
 */
namespace BrariTor.Services
{
    using System;
    using SellaVia.Common;
    using BrariTor.Printing.Items;
    using BrariTor.Project;

    internal class PrintService : IPrintService
    {
        private IServiceProvider m_serviceProvider;

        public PrintService()
        {
        }

        public string Name => GetType().FullName;

        public void OnContainerLoadFinished(IServiceProvider container)
        {
            m_serviceProvider = container;
        }

        public void Preview(IPosition position)
        {
            PrintingItem printingItem = new PrintingItem(m_serviceProvider);
            printingItem.Position = position;
            printingItem.Preview();
        }

        public void Print(IPosition position)
        {
            PrintingItem printingItem = new PrintingItem(m_serviceProvider);
            printingItem.Position = position;
            printingItem.Print();
        }
    }
}
