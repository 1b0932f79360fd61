/*
 * Hands out a new RibService instance on every CreateService call, typed as the common service
 * interface.
 */
using ProFi.RIB.Services;

namespace ProFi.RIB.Factories
{
    public class RibServiceFactory : SellaVia.Common.IServiceFactory
    {
        public SellaVia.Common.IService CreateService()
        {
            return new RibService();
        }
    }
}
