/*
 * Each call creates a new PrintService, whose provider is set only when OnContainerLoadFinished
 * runs.
 */
namespace BrariTor.Services
{
    using SellaVia.Common;

    public class PrintServiceFactory : IServiceFactory
    {
        public IService CreateService()
        {
            return new PrintService();
        }
    }
}
