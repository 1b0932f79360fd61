using System.ComponentModel;
using SellaVia.Measurement;

namespace BrariTor
{
    /// <summary>
    /// Rendered as text by MeasurementPropertyConverter, which reads the implementing class's
    /// private m_value field.
    /// </summary>
    [TypeConverter(typeof(MeasurementPropertyConverter))]
    public interface IMeasurementProperty : INotifyPropertyChanged
    {
        #region Properties (public)

        /// <summary>
        /// Property is not readonly: we need to be able to copy data into the property
        /// </summary>
        // Public Properties (1) 
        double Value { get; set; }

        #endregion Properties
    }

    /// <summary>
    /// In MeasurementProperty, Value is the SI value and the indexer converts it to or from the
    /// given unit. Both setters raise the Value change.
    /// </summary>
    public interface IMeasurementProperty<MeasurementType> : IMeasurementProperty where MeasurementType : MeasurementBase, new()
    {
        #region Properties (public)

        // Public Properties (1) 

        double this[MeasurementUnit<MeasurementType> unit] { get; set; }

        #endregion Properties

        #region Methods (public)

        // Public Methods (2) 

        string ToString(MeasurementUnit<MeasurementType> unit);

        string ToString(MeasurementUnit<MeasurementType> unit, bool isUnitVisible);

        #endregion Methods
    }
}
