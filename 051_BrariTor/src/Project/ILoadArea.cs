/*
 * Input for one load section: position and comment text, left and right shear forces and bending
 * reinforcement, a length, optional point loads, several flags, and min/max shear force pairs for
 * each side.
 */
using System.ComponentModel;
using SellaVia.Measurement;

namespace BrariTor.Project
{
    public interface ILoadArea: INotifyPropertyChanged, System.ICloneable
    {
        string Position { get; set; }
        string Comment { get; set; }
        IMeasurementProperty<Lineload> ShearForceLeft { get; }
        IMeasurementProperty<Lineload> ShearForceRight { get; }
        IMeasurementProperty<Surface> BendingReinforcementLeft { get; }
        IMeasurementProperty<Surface> BendingReinforcementRight { get; }
        IMeasurementProperty<Linear> Length { get; }
        bool DetailOutput { get; set; }
        /// <summary>
        /// This flag sits beside the PointLoads collection; the interface itself does not tie the
        /// two together.
        /// </summary>
        bool Pointload { get; set; }
        IPointLoadCollection PointLoads { get; }
        bool ShearLoadAcrossToLatticeGirderLengthways { get; set; }
        bool VEdLE05VRdmax { get; set; }
        IMeasurementProperty<Lineload> ShearForceLeftMin { get; }
        IMeasurementProperty<Lineload> ShearForceLeftMax { get; }
        IMeasurementProperty<Lineload> ShearForceRightMin { get; }
        IMeasurementProperty<Lineload> ShearForceRightMax { get; }
    }
}
