using System;
using FentaVan.Extensions;

namespace ProFi.Windows.ViewModels.Column
{
    /// <summary>
    /// The column panel of the input area.
    /// </summary>
    public class Input : AbstractBindableViewModel
    {
        private readonly IServiceProvider m_serviceProvider;

        public Input()
        {
        }

        public Input(IServiceProvider serviceProvider)
            : this()
        {
            m_serviceProvider = serviceProvider.ThrowIfNull(nameof(serviceProvider));
        }
    }
}
