/*
 * Parses and formats long values for the property grid. It parses by culture, by NumberFormatInfo
 * with NumberStyles.Integer, or by radix, and formats with "G".
 */
using System;
using System.ComponentModel;
using System.Globalization;

namespace ImageGear.ART.Windows.Controls.MarkPropertyGrid.Converters
{
    internal class Int64Converter : BaseNumberConverter
    {
        internal override object FromString(string value, CultureInfo culture)
        {
            return Int64.Parse(value, culture);

        }

        internal override object FromString(string value, NumberFormatInfo formatInfo)
        {
            return Int64.Parse(value, NumberStyles.Integer, formatInfo);
        }

        internal override object FromString(string value, int radix)
        {
            // Convert.ToInt64 accepts only radix 2, 8, 10 or 16 and throws ArgumentException for
            // others; "ff" with radix 16 gives 255.
            return Convert.ToInt64(value, radix);
        }

        internal override string ToString(object value, NumberFormatInfo formatInfo)
        {
            return ((long)value).ToString("G", formatInfo);
        }

        internal override Type TargetType => typeof(long);
    }
}
