using System;
using System.ComponentModel;
using FentaVan.Extensions;
using SellaVia.Common;
using SellaVia.Measurement;

namespace ProFi.Windows.ViewModels.Slab
{
    /// <summary>
    /// The flexural reinforcement of the slab given as bar count and bar diameter (mm) in x and y, read from and
    /// written to the slab's reinforcement of that kind; text that does not parse leaves the model as it is.
    /// </summary>
    public class RohOptionCountAndDiameter : AbstractBindableViewModel, IView
    {
        private readonly IServiceProvider m_serviceProvider;

        public RohOptionCountAndDiameter(IServiceProvider serviceProvider)
        {
            m_serviceProvider = serviceProvider.ThrowIfNull(nameof(serviceProvider));
            serviceProvider.GetService<IViewController>()?.Attach(this);
        }

        public string CountX { get => Provider?.BarCountX.ToString() ?? "0"; set { if (Provider != null && int.TryParse(value, out var v)) Provider.BarCountX = v; } }

        public string CountY { get => Provider?.BarcountY.ToString() ?? "0"; set { if (Provider != null && int.TryParse(value, out var v)) Provider.BarcountY = v; } }

        public string DiameterX { get => format(Provider?[Linear.mm]); set { if (Provider != null && double.TryParse(value, out var v)) Provider[Linear.mm] = v; } }

        public string DiameterY { get => format(Provider?.get_DiameterY(Linear.mm)); set { if (Provider != null && double.TryParse(value, out var v)) Provider.set_DiameterY(Linear.mm, v); } }

        private ProFi.Project.BarCountAndDiameter Provider => m_serviceProvider.GetService<PositionProvider>()?.Model?.Geometry.Slab.RhoProvider as ProFi.Project.BarCountAndDiameter;

        private static string format(double? value) => SellaVia.Math.MathPlus.FormatString(value ?? 0.0);

        public void ModelPropertyChanged(object sender, PropertyChangedEventArgs e)
        {
            firePropertyChangedEvent(new PropertyChangedEventArgs(string.Empty));
        }
    }
}
