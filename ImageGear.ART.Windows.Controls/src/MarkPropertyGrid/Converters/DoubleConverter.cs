/*
 * Parses and formats double values for the mark property grid through BaseNumberConverter
 * overrides. Parsing uses the given culture, or the given NumberFormatInfo with
 * NumberStyles.Float.
 */
using System;
using System.ComponentModel;
using System.Globalization;

namespace ImageGear.ART.Windows.Controls.MarkPropertyGrid.Converters
{
    internal class DoubleConverter : BaseNumberConverter
    {
        internal override object FromString(string value, CultureInfo culture)
        {
            return Double.Parse(value, culture);
        }

        internal override object FromString(string value, NumberFormatInfo formatInfo)
        {
            return Double.Parse(value, NumberStyles.Float, formatInfo);
        }

        internal override object FromString(string value, int radix)
        {
            return Convert.ToDouble(value, CultureInfo.CurrentCulture);
        }

        internal override string ToString(object value, NumberFormatInfo formatInfo)
        {
            // The "R" round-trip format writes enough digits for the text to parse back to the
            // identical double, for example 0.1 as "0.1".
            return ((double) value).ToString("R", formatInfo);
        }

        internal override bool AllowHex => false;

        internal override Type TargetType => typeof(double);
    }
}
