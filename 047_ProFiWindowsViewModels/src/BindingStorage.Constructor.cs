using System;
using FentaVan.Bindings.Storage;
using FentaVan.Extensions;

namespace ProFi.Windows.ViewModels
{
    /// <summary>
    /// The bindings between the position and the input area's view models, made at once from the window's
    /// container (PositionProvider, MainWindow, CultureProvider and the view controller must be registered first).
    /// A binding with view-controller triggers is brought up to date again when the model reports one of them.
    /// </summary>
    public sealed partial class BindingStorage
    {
        private readonly ViewControllerBindingTriggers m_viewControllerTriggers = new ViewControllerBindingTriggers();

        private readonly ValueSIConverter m_valueSIConverter = new ValueSIConverter();

        public BindingStorage(IServiceProvider provider)
        {
            provider.ThrowIfNull(nameof(provider));
            m_viewControllerTriggers.ViewController = provider.GetService<IViewController>();

            addCultureBinding(provider);
            addColumnDetailInputBinding(provider);
            addReinforcementDetailInputBinding(provider);
            addGeneralCalculationOptionsBinding(provider);
            addFatigueDesignDetailInputBinding(provider);
            addParameterBinding(provider);
            addInputBinding(provider);
            addFdbCalculationOptionsDetailInputBinding(provider);
            addBondProofDetailInputBinding(provider);
            addCommandBinding(provider);
        }
    }
}
