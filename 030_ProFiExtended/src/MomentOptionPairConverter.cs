using System;
using System.ComponentModel;
using System.Globalization;

namespace ProFi.Extended
{
    /// <summary>
    /// Converts a moment option pair to and from its text "x;y", as MomentOptionPair.ToString writes it.
    /// </summary>
    class MomentOptionPairConverter : TypeConverter
    {
        public override bool CanConvertFrom(ITypeDescriptorContext context, Type sourceType)
        {
            return sourceType == typeof(string) || base.CanConvertFrom(context, sourceType);
        }

        public override object ConvertFrom(ITypeDescriptorContext context, CultureInfo culture, object value)
        {
            var text = value as string;
            if (text == null)
                return base.ConvertFrom(context, culture, value);
            string[] parts = text.Split(';');
            return new MomentOptionPair(double.Parse(parts[0], culture), double.Parse(parts[1], culture));
        }
    }
}
