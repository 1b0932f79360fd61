/*
 * Returns a new graphic service each time the service factory is asked.
 */
using SellaVia.Common;
using ProFi.Graphic.Services;

namespace ProFi.Graphic
{
    public class GraphicServiceFactory : IServiceFactory
    {
        public IService CreateService()
        {
            return new GraphicService();
        }
    }
}
