// Written from the callers in 220: the base of the property grid's number converters (Int32Converter,
// Int64Converter, UInt16Converter, DoubleConverter, DecimalConverter), which supply the parsing and
// formatting; this base is the TypeConverter that turns text into the number and back.
using System;
using System.ComponentModel;
using System.Globalization;

namespace ImageGear.ART.Windows.Controls.MarkPropertyGrid.Converters
{
    internal abstract class BaseNumberConverter : TypeConverter
    {
        /// <summary>Whether text starting with "0x", "&amp;h" or "#" is read as hexadecimal.</summary>
        internal virtual bool AllowHex
        {
            get { return true; }
        }

        internal abstract Type TargetType { get; }

        internal abstract object FromString(string value, CultureInfo culture);

        internal abstract object FromString(string value, NumberFormatInfo formatInfo);

        internal abstract object FromString(string value, int radix);

        internal abstract string ToString(object value, NumberFormatInfo formatInfo);

        public override bool CanConvertFrom(ITypeDescriptorContext context, Type sourceType)
        {
            return sourceType == typeof(string) || base.CanConvertFrom(context, sourceType);
        }

        public override object ConvertFrom(ITypeDescriptorContext context, CultureInfo culture, object value)
        {
            string text = value as string;
            if (text == null)
                return base.ConvertFrom(context, culture, value);

            text = text.Trim();
            if (AllowHex)
            {
                if (text.StartsWith("0x", StringComparison.OrdinalIgnoreCase) ||
                    text.StartsWith("&h", StringComparison.OrdinalIgnoreCase))
                    return FromString(text.Substring(2), 16);
                if (text.StartsWith("#"))
                    return FromString(text.Substring(1), 16);
            }

            if (culture == null)
                culture = CultureInfo.CurrentCulture;
            NumberFormatInfo formatInfo = (NumberFormatInfo)culture.GetFormat(typeof(NumberFormatInfo));
            return FromString(text, formatInfo);
        }

        public override object ConvertTo(ITypeDescriptorContext context, CultureInfo culture, object value, Type destinationType)
        {
            if (destinationType == typeof(string) && value != null && TargetType.IsInstanceOfType(value))
            {
                if (culture == null)
                    culture = CultureInfo.CurrentCulture;
                NumberFormatInfo formatInfo = (NumberFormatInfo)culture.GetFormat(typeof(NumberFormatInfo));
                return ToString(value, formatInfo);
            }
            return base.ConvertTo(context, culture, value, destinationType);
        }
    }
}
