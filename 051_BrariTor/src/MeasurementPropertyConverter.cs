/*
 * Shows a measurement property as text by reading a private field named m_value through
 * reflection. Other destination types, or values whose type does not fit the checks, fall back to
 * ExpandableObjectConverter.
 */
using System;
using System.ComponentModel;
using System.Globalization;
using System.Reflection;
using SellaVia.Measurement;

namespace BrariTor
{
    public class MeasurementPropertyConverter : ExpandableObjectConverter
    {
        #region Methods (public)

        // Public Methods (1) 

        public override object ConvertTo(ITypeDescriptorContext context, CultureInfo culture, object value, Type destinationType)
        {
            if (destinationType == typeof(string))
            {
                // The first generic argument is the measurement type of the wrapper, for example
                // MeasurementType in MeasurementProperty<MeasurementType>.
                var type = value.GetType().GetGenericArguments()[0];
                // Not very reusable but works for us
                if (type.BaseType.BaseType == typeof(MeasurementBase))
                {
                    // The text shown is whatever ToString of the m_value field's current object
                    // returns.
                    var field = value.GetType().GetField("m_value", BindingFlags.NonPublic | BindingFlags.Instance);
                    if (field != null)
                    {
                        return field.GetValue(value).ToString();
                    }
                }
            }
            return base.ConvertTo(context, culture, value, destinationType);
        }

        #endregion Methods
    }
}
