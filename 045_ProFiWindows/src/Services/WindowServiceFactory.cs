/*
 * Hands out a new WindowService on every CreateService call through IServiceFactory.
 */
using SellaVia.Common;

namespace ProFi.Windows.Services
{
    public class WindowServiceFactory : IServiceFactory
    {
        public IService CreateService()
        {
            return new WindowService();
        }
    }
}
