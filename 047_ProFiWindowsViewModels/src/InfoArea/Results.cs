using System;
using FentaVan.Extensions;
using ProFi.Windows.ViewModels.InfoArea.SpecificResults;

namespace ProFi.Windows.ViewModels.InfoArea
{
    /// <summary>
    /// The info area: the utilization bars of the static, seismic and fatigue design, each filled by its
    /// controller after a calculation.
    /// </summary>
    public class Results : AbstractBindableViewModel
    {
        public Results(IServiceProvider serviceProvider)
        {
            serviceProvider.ThrowIfNull(nameof(serviceProvider));
            Utilization = new UtilizationProgressBarViewModel(serviceProvider);
            new UtilizationProgressBarControler(Utilization, serviceProvider);
            SeismicUtilization = new SeismicUtilizationProgressBarViewModel(serviceProvider);
            FatigueDesignUtilization = new FatigueDesignUtilizationProgressBarViewModel(serviceProvider);
        }

        public UtilizationProgressBarViewModel Utilization { get; }

        public SeismicUtilizationProgressBarViewModel SeismicUtilization { get; }

        public FatigueDesignUtilizationProgressBarViewModel FatigueDesignUtilization { get; }
    }
}
