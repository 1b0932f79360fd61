using ProFi.Contracts;
using SellaVia.Measurement;

namespace ProFi.Validation
{
    /// <summary>
    /// Reads an input property as a quantity: x.Create(unit) is the property's value in that unit.
    /// </summary>
    internal static class MeasurementPropertyExtensions
    {
        public static T Create<T>(this IMeasurementProperty<T> property, MeasurementUnit<T> unit)
            where T : MeasurementBase<T, MeasurementUnit<T>>, new()
        {
            return MeasurementBase<T, MeasurementUnit<T>>.Create(property.get_Value(unit), unit);
        }
    }
}
