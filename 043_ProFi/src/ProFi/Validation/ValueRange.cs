/*
 * Builds a typed minimum and maximum from a DataRow's MinValue and MaxValue columns. Measurement
 * types are built through their static Create with the row's MeasurementUnit; other types are
 * converted.
 */
using System.ComponentModel;
using System.Data;
using System.Reflection;
using SellaVia.Measurement;

namespace ProFi.Validation
{
    internal struct ValueRange<T> : IValueRange<T>, IValueRange
    {
        public ValueRange(DataRow row)
            : this()
        {
            // Only types whose grandparent class is MeasurementBase take this path. The cells must
            // hold boxed doubles and a string, or the casts throw.
            if (typeof(T).BaseType.BaseType == typeof(MeasurementBase))
            {
                MethodInfo wCreate = typeof(T).GetMethod("Create", BindingFlags.Static | BindingFlags.Public | BindingFlags.FlattenHierarchy, null, new[] { typeof(double), typeof(string) }, null);
                Min = (T)wCreate.Invoke(null, new object[] { (double)row["MinValue"], (string)row["MeasurementUnit"] });
                Max = (T)wCreate.Invoke(null, new object[] { (double)row["MaxValue"], (string)row["MeasurementUnit"] });
                return;
            }

            Min = ConvertFrom(row["MinValue"]);
            Max = ConvertFrom(row["MaxValue"]);
        }

        double IValueRange.Min
        {
            get
            {
                // Through the non-generic interface, a bound that is not a double or float,
                // including any measurement bound, reads as 0.
                if (Min is double || Min is float)
                {
                    return System.Convert.ToDouble(Min);
                }
                return 0;
            }
        }

        double IValueRange.Max
        {
            get
            {
                if (Max is double || Max is float)
                {
                    return System.Convert.ToDouble(Max);
                }
                return 0;
            }
        }

        public T Min { get; set; }

        public T Max { get; set; }

        /// <summary>
        /// Tries a direct cast first, then the type's TypeConverter, and finally converts the
        /// value's invariant string form.
        /// </summary>
        private T ConvertFrom(object obj)
        {
            if (obj is T)
            {
                return (T)obj;
            }

            TypeConverter wConverter = TypeDescriptor.GetConverter(typeof(T));
            if (wConverter.CanConvertFrom(obj.GetType()))
            {
                return (T)wConverter.ConvertFrom(obj);
            }

            return (T)wConverter.ConvertFrom(wConverter.ConvertToInvariantString(obj));
        }
    }
}
