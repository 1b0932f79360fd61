/*
 * Static conversion helpers: a generic converter that goes through TypeDescriptor type converters,
 * and two text parsers that return zero on bad input.
 */
using System;
using System.Windows;
using System.ComponentModel;
using SellaVia.Measurement;

namespace BrariTor.Windows.ViewModels
    {
    static class OutSource
        {
        public static TargetType DefaultConverter<SourceType, TargetType>(SourceType source)
            {
            TypeConverter destinationConverter = TypeDescriptor.GetConverter(typeof(TargetType));

            // The target type's converter is tried first, then the source type's. For example,
            // string to int uses the int converter's ConvertFrom, so "42" gives 42.
            if(destinationConverter.CanConvertFrom(typeof(SourceType)))
                {
                return (TargetType)destinationConverter.ConvertFrom(source);
                }
            else
                {
                TypeConverter sourceConverter = TypeDescriptor.GetConverter(typeof(SourceType));
                if(sourceConverter.CanConvertTo(typeof(TargetType)))
                    {
                    return (TargetType)sourceConverter.ConvertTo(source, typeof(TargetType));
                    }
                else
                    {
                    // Thrown only when neither converter supports the type pair; a supported pair
                    // with a bad value throws from ConvertFrom or ConvertTo instead.
                    throw new ArgumentException("Standardkonvertierung kann nicht durchgeführt werden.", "source");
                    }
                }
            }
        public static int TextToIntegerConverter(string text)
            {
            int retValue = 0;
            // TryParse's result is ignored, so text that does not parse, such as "abc" or null,
            // returns 0, the same as a parsed "0".
            int.TryParse(text, out retValue);
            return retValue;
            }
        public static double TextToDoubleConverter(string text)
            {
            double retValue = 0.0;
            double.TryParse(text, out retValue);
            return retValue;
            }
        }
    }
