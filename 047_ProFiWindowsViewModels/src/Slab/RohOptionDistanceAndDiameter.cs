using System;
using System.ComponentModel;
using FentaVan.Extensions;
using SellaVia.Common;
using SellaVia.Measurement;

namespace ProFi.Windows.ViewModels.Slab
{
    /// <summary>
    /// The flexural reinforcement of the slab given as bar distance (cm) and bar diameter (mm) in x and y, read
    /// from and written to the slab's reinforcement of that kind; text that does not parse leaves the model as it is.
    /// </summary>
    public class RohOptionDistanceAndDiameter : AbstractBindableViewModel, IView
    {
        private readonly IServiceProvider m_serviceProvider;

        public RohOptionDistanceAndDiameter(IServiceProvider serviceProvider)
        {
            m_serviceProvider = serviceProvider.ThrowIfNull(nameof(serviceProvider));
            serviceProvider.GetService<IViewController>()?.Attach(this);
        }

        public string DistanceX { get => format(Provider?.get_BarDistanceX(Linear.cm)); set { if (Provider != null && double.TryParse(value, out var v)) Provider.set_BarDistanceX(Linear.cm, v); } }

        public string DistanceY { get => format(Provider?.get_BarDistanceY(Linear.cm)); set { if (Provider != null && double.TryParse(value, out var v)) Provider.set_BarDistanceY(Linear.cm, v); } }

        public string DiameterX { get => format(Provider?[Linear.mm]); set { if (Provider != null && double.TryParse(value, out var v)) Provider[Linear.mm] = v; } }

        public string DiameterY { get => format(Provider?.get_DiameterY(Linear.mm)); set { if (Provider != null && double.TryParse(value, out var v)) Provider.set_DiameterY(Linear.mm, v); } }

        private ProFi.Project.BarDistanceAndDiameter Provider => m_serviceProvider.GetService<PositionProvider>()?.Model?.Geometry.Slab.RhoProvider as ProFi.Project.BarDistanceAndDiameter;

        private static string format(double? value) => SellaVia.Math.MathPlus.FormatString(value ?? 0.0);

        public void ModelPropertyChanged(object sender, PropertyChangedEventArgs e)
        {
            firePropertyChangedEvent(new PropertyChangedEventArgs(string.Empty));
        }
    }
}
