/*
 * Creates a new export service on each call to CreateService.
 */
using SellaVia.Common;

namespace ProFi.PartsList.Export
{
    public class ExportServiceFactory : IServiceFactory
    {
        public IService CreateService()
        {
            return new ExportService();
        }
    }
}
