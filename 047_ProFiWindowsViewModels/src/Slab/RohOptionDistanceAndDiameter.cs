using System;
using FentaVan.Extensions;

namespace ProFi.Windows.ViewModels.Slab
{
    /// <summary>
    /// The flexural reinforcement of the slab given as bar distance and bar diameter.
    /// </summary>
    public class RohOptionDistanceAndDiameter : AbstractBindableViewModel
    {
        private readonly IServiceProvider m_serviceProvider;

        public RohOptionDistanceAndDiameter(IServiceProvider serviceProvider)
        {
            m_serviceProvider = serviceProvider.ThrowIfNull(nameof(serviceProvider));
        }
    }
}
