/*
 * Supplies the exchange service: each CreateService call returns a new valdeVikService instance.
 */
using SellaVia.Common;
using ProFi.valdeVik.Services;

namespace ProFi.valdeVik.Factories
{
    public class valdeVikServiceFactory : IServiceFactory
    {
        public IService CreateService()
        {
            return new valdeVikService();
        }
    }
}
