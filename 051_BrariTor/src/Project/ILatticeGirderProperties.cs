/*
 * Editable lattice girder description: a type enum, four lengths as measurement properties, and
 * read-only name and approval strings, with change notification and cloning.
 */
using System.ComponentModel;
using SellaVia.Measurement;

namespace BrariTor.Project
{
    public interface ILatticeGirderProperties : INotifyPropertyChanged, System.ICloneable
    {
        ELatticeGirderType Type { get; set; }
        IMeasurementProperty<Linear> Height { get; }
        IMeasurementProperty<Linear> BottomChord { get; }
        IMeasurementProperty<Linear> Diagonal { get; }
        IMeasurementProperty<Linear> TopChord { get; }
        string Name { get; }
        string Approval { get; }
    }
}
