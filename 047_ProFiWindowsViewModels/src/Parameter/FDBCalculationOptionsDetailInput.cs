using System;
using FentaVan.Extensions;

namespace ProFi.Windows.ViewModels.Parameter
{
    /// <summary>
    /// The dialog of the FDB II calculation options.
    /// </summary>
    public class FDBCalculationOptionsDetailInput : AbstractBindableViewModel
    {
        private readonly IServiceProvider m_serviceProvider;

        public FDBCalculationOptionsDetailInput(IServiceProvider serviceProvider)
        {
            m_serviceProvider = serviceProvider.ThrowIfNull(nameof(serviceProvider));
        }

        public string Header => Properties.Resources.FDBIICalculationOptions;
    }
}
