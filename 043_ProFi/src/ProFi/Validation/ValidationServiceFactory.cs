/*
 * Creates a new ValidationService instance on every CreateService call.
 */
using SellaVia.Common;

namespace ProFi.Validation
{
    public class ValidationServiceFactory : IServiceFactory
    {
        public IService CreateService()
        {
            return new ValidationService();
        }
    }
}
