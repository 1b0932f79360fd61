using SellaVia.Measurement;
using System;

namespace ProFi.Windows.ViewModels
{
    /// <summary>
    /// Hilfsklasse, um zwischen Werten in der jeweils ausgewählten Einheit und der Standardeinheit (häufig SI) zu konvertieren.
    /// </summary>
    internal class ValueSIConverter
    {
        #region Constructors

        /// <summary>
        /// Results are rounded to 5 decimal places unless RoundDigit is changed.
        /// </summary>
        public ValueSIConverter()
        {
            RoundDigit = 5;
        }

        #endregion //Constructors

        #region Methods

        /// <summary>
        /// Konvertiert den Wert aus der Standardeinheit in die angegebene Einheit.
        /// </summary>
        public double FromValueSI<MeasurementType>(double value, MeasurementUnit<MeasurementType> unit) where MeasurementType : MeasurementBase<MeasurementType, MeasurementUnit<MeasurementType>>, new()
        {
            // Converts by way of a temporary measurement: set in SI, read back in the unit. For
            // example, 0.0025 m² read in cm² gives 25.
            MeasurementType obj = new MeasurementType();
            obj.ValueSI = value;
            return Math.Round(obj.Value(unit), this.RoundDigit);
        }

        /// <summary>
        /// Konvertiert den Wert aus der angegebenen Einheit in die Standardeinheit (SI).
        /// </summary>
        public double ToValueSI<MeasurementType>(double value, MeasurementUnit<MeasurementType> unit) where MeasurementType : MeasurementBase<MeasurementType, MeasurementUnit<MeasurementType>>, new()
        {
            MeasurementType obj = new MeasurementType();
            obj.Value(unit, value);
            // Rounding to RoundDigit can cut very small SI values to zero, for example 1e-7 at 5
            // digits.
            return Math.Round(obj.ValueSI, this.RoundDigit);
        }

        #endregion //Methods

        #region Properties

        public int RoundDigit
        {
            get; set;
        }

        #endregion //Properties
    }
}
