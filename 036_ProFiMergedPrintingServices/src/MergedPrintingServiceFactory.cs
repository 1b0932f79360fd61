namespace ProFi.MergedPrinting.Services
{
    using SellaVia.Common;

    /// <summary>
    /// Creates the merged printing service for the services list of ProFi.exe.config, as the other
    /// services are created by their factories.
    /// </summary>
    public class MergedPrintingServiceFactory : IServiceFactory
    {
        public IService CreateService()
        {
            return new MergedPrintingService();
        }
    }
}
