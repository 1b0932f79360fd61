using System.ComponentModel;
using ProFi.Contracts;
using SellaVia.Common;
using Pririra.Calculation.ServiceProvider; 

namespace Pririra.Calculation.Factories
{
    /// <summary>
    /// Die Fabrik, die den Stratgiebereitsteller einrichtet.
    /// </summary>
    public class CalculationStrategyProviderFactory
    {
        /// <summary>
        /// Holt den Stratgiebereitsteller aus der Berechnung.
        /// </summary>
        /// <param name="serviceContainer">Der Service Manager</param>
        /// <param name="notifyPropertyChangedController">Die Änderungsbenachrichtigung vom Controller</param>
        /// <returns>Der Stratgiebereitsteller von Pririra Berechnung</returns>
        public static ICalculationStrategyProvider GetCalculationStrategyProvider(IApplicationService serviceContainer, INotifyPropertyChanged notifyPropertyChangedController )
        {
            // A new provider is returned on every call. It is not attached, so the caller must
            // call Attach before it reacts to the model.
            return new CalculationStrategyProvider(serviceContainer, notifyPropertyChangedController);
        }
    }
}
