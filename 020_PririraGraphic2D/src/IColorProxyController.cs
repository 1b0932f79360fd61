/*
 * Girder and dimension-line colors, with change notification so one-way bindings can refresh drawn
 * lines.
 */
namespace Pririra.Graphic2D
{
    public interface IColorProxyController : System.ComponentModel.INotifyPropertyChanged
    {
        System.Drawing.Color LatticeGirdersFDBIIColor { get; }
        System.Drawing.Color DimensionLineColor { get; }
    }
}
