/*
 * One point load: a distance, a value and a min/max fatigue pair, all measurement properties, with
 * change notification and cloning.
 */
using System.ComponentModel;
using SellaVia.Measurement;

namespace BrariTor.Project
{
    /// <summary>
    /// Schnittstellenbeschreibung für IPointLoad
    /// </summary>
    public interface IPointLoad : INotifyPropertyChanged, System.ICloneable
    {
        IMeasurementProperty<Linear> Distance { get; }
        IMeasurementProperty<Lineload> Value { get; }
        IMeasurementProperty<Lineload> VEd_fat_min { get; }
        IMeasurementProperty<Lineload> VEd_fat_max { get; }
    }
}
