/*
 * Reads and writes 32-bit integers for the mark property grid. It parses with a culture, with
 * explicit NumberFormatInfo under NumberStyles.Integer (sign and surrounding whitespace, no
 * separators), or in a radix through Convert.ToInt32. Output uses the general "G" format.
 */
using System.Globalization;
using System;

namespace ImageGear.ART.Windows.Controls.MarkPropertyGrid.Converters
{
    internal class Int32Converter : BaseNumberConverter
    {
        #region BaseNumericConverter Members

        internal override object FromString(string value, CultureInfo culture)
        {
            return Int32.Parse(value, culture);
        }

        internal override object FromString(string value, NumberFormatInfo formatInfo)
        {
            return Int32.Parse(value, NumberStyles.Integer, formatInfo);
        }

        internal override object FromString(string value, int radix)
        {
            // Convert.ToInt32 accepts only radix 2, 8, 10 or 16.
            return Convert.ToInt32(value, radix);
        }

        internal override string  ToString(object value, NumberFormatInfo formatInfo)
        {
 	        // The value must be a boxed int; the cast throws for any other type.
 	        return ((int)value).ToString("G",formatInfo);
        }

        internal override Type TargetType
        {
            get { return typeof(int); }
        }
        #endregion
    }
}
