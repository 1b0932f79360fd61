#pragma warning restore 

namespace BrariTor.Windows.ViewModels
{
    using System;
    using Project;
    using Windows.ViewModels;
    using SellaVia.Measurement;

    /// <summary>
    /// Represents the service to analyze the specified position for
    /// invalid values and automatically corrects the position.
    /// This class cannot be inherited.
    /// </summary>
    /// <seealso cref="IInvalidPositionValueChanger" />
    public sealed class InvalidPositionValueChanger : IInvalidPositionValueChanger
    {
        /// <summary>
        /// Analyzes the specified position for an invalid property and automatically corrects the position.
        /// </summary>
        /// <param name="position">The position.</param>
        public void AnalyzeAndCorrect(IPosition position) {
            // A null position is a no-op.
            if (position == null)
                return;

            // The assembling and additional girder properties are checked independently. Either
            // one may be null and is then skipped.
            if (position.LatticeGirder.AssemblingLatticeGirderProperties != null)
                AnalyzeAndCorrect(position.LatticeGirder.AssemblingLatticeGirderProperties);
            if (position.LatticeGirder.AdditionalLatticeGirderProperties != null)
                AnalyzeAndCorrect(position.LatticeGirder.AdditionalLatticeGirderProperties);
        }

        /// <summary>
        /// Analyzes the specified lattice girder.
        /// </summary>
        /// <param name="properties">The lattice girder.</param>
        private void AnalyzeAndCorrect(ILatticeGirderProperties properties) {

            // Only steel girders are corrected, and only dimensions that are exactly zero. The
            // defaults are written in SI units, e.g. 7 cm becomes 0.07 m. Non-zero values,
            // negatives included, are kept.
            if (properties.Type == ELatticeGirderType.Steel) {
                ((IMeasurementProperty)properties.Height).Value = IsZeroGetValue(properties.Height, Linear.Create(7d, Linear.cm));
                ((IMeasurementProperty)properties.BottomChord).Value = IsZeroGetValue(properties.BottomChord, Linear.Create(5d, Linear.mm));
                ((IMeasurementProperty)properties.Diagonal).Value = IsZeroGetValue(properties.Diagonal, Linear.Create(5d, Linear.mm));
                ((IMeasurementProperty)properties.TopChord).Value = IsZeroGetValue(properties.TopChord, Linear.Create(8d, Linear.mm));
            }
        }

        private double GetCorrectValueForRange(IMeasurementProperty<Linear> current,Linear min,Linear max) {
            if(((IMeasurementProperty)current).Value < min.ValueSI)
                return min.ValueSI;
            if (((IMeasurementProperty)current).Value > max.ValueSI)
                return max.ValueSI;
            return ((IMeasurementProperty)current).Value;
        }

        /// <summary>
        /// This is an exact comparison with zero. Any other value is returned unchanged and written
        /// back as is.
        /// </summary>
        private double IsZeroGetValue(IMeasurementProperty<Linear> current, Linear valueIfZero) {
            if (((IMeasurementProperty)current).Value == 0)
                return valueIfZero.ValueSI;
            return ((IMeasurementProperty)current).Value;
        }
    }
}
