/*
 * A service factory whose CreateService builds a new PririraService on every call.
 */
using SellaVia.Common;
using Pririra.Services;

namespace Pririra.Contracts.Factories
{
    public class PririraServiceFactory : IServiceFactory
    {
        #region IServiceFactory Members

        public IService CreateService()
        {
            return new PririraService();
        }

        #endregion
    }
}
