using System;
using FentaVan.Extensions;

namespace ProFi.Windows.ViewModels.Slab
{
    /// <summary>
    /// The flexural reinforcement of the slab given as bar count and bar diameter.
    /// </summary>
    public class RohOptionCountAndDiameter : AbstractBindableViewModel
    {
        private readonly IServiceProvider m_serviceProvider;

        public RohOptionCountAndDiameter(IServiceProvider serviceProvider)
        {
            m_serviceProvider = serviceProvider.ThrowIfNull(nameof(serviceProvider));
        }
    }
}
