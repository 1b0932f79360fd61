/*
 * Editable slab input: type, concrete name, cover, joint roughness and two heights, plus fatigue
 * settings as a flag, a loading case and a load-cycle count; supports change notification and
 * cloning.
 */
using System.ComponentModel;
using SellaVia.Measurement;

namespace BrariTor.Project
{
    public interface ISlab : INotifyPropertyChanged, System.ICloneable
    {
        ESlabType Type { get; set; }
        string Concrete { get; set; }
        IMeasurementProperty<Linear> ConcreteCover { get; }
        ESurfaceRoughness JointRoughness { get; set; }
        IMeasurementProperty<Linear> Height { get; }
        IMeasurementProperty<Linear> StaticHeight { get; }
        bool IsFatigue { get; set; }
        EFatigueLoadingCase FatigueLoadingCase { get; set; }
        int NumberOfLoadCycles { get; set; }
    }
}
