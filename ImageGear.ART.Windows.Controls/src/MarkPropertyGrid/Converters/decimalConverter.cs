/*
 * Reads and writes decimals for the mark property grid. It parses with a culture's defaults, or
 * with explicit NumberFormatInfo under NumberStyles.Float, which allows a sign, decimal point and
 * exponent but no thousands separators. Output uses the general "G" format.
 */
using System.Globalization;
using System;

namespace ImageGear.ART.Windows.Controls.MarkPropertyGrid.Converters
{
    internal class DecimalConverter : BaseNumberConverter
    {
        #region BaseNumericConverter Members

        internal override object FromString(string value, CultureInfo culture)
        {
            return Decimal.Parse(value, culture);
        }

        internal override object FromString(string value, NumberFormatInfo formatInfo)
        {
            return decimal.Parse(value, NumberStyles.Float, formatInfo);
        }

        internal override object FromString(string value,int radix)
        {
            // The text is parsed with the current culture's number format.
            return Convert.ToDecimal(value, CultureInfo.CurrentCulture);
        }

        internal override string ToString(object value, NumberFormatInfo formatInfo)
        {
            return ((decimal)value).ToString("G", formatInfo);
        }

        /// <summary>
        /// Reports that decimal values have no hexadecimal form.
        /// </summary>
        internal override bool AllowHex
        {
            get
            {
                return false;
            }
        }

        internal override Type TargetType
        {
            get { return typeof(decimal); }
        }
        #endregion
    }
}
