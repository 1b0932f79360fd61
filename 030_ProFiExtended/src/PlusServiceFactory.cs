using SellaVia.Common;

namespace ProFi.Extended
{
    /// <summary>
    /// Makes the Plus service for the services list of ProFi.exe.config.
    /// </summary>
    public class PlusServiceFactory : IServiceFactory
    {
        public IService CreateService()
        {
            return new PlusService();
        }
    }
}
