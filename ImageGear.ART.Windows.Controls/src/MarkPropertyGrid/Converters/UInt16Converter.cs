/*
 * Supplies the UInt16 parsing and formatting hooks that BaseNumberConverter calls, so that text
 * typed in the property grid becomes a UInt16 and a UInt16 becomes text again.
 */
#region Using directives

using System;
using System.ComponentModel;
using System.Globalization;
using System.Linq;

#endregion

namespace ImageGear.ART.Windows.Controls.MarkPropertyGrid.Converters
{
	/// <summary>
	/// Converter class can convert converter can convert from String to UInt16.
	/// </summary>
	internal class UInt16Converter : BaseNumberConverter
	{
		internal override object FromString(string value, CultureInfo culture)
		{
			// Values outside 0..65535, such as "70000" or "-1", make Parse throw an
			// OverflowException.
			return UInt16.Parse(value, culture);
		}

		internal override object FromString(string value, NumberFormatInfo formatInfo)
		{
			return UInt16.Parse(value, NumberStyles.Integer, formatInfo);
		}

		internal override object FromString(string value, int radix)
		{
			// Parses in the given base; for example, ("ff", 16) gives 255.
			return Convert.ToUInt16(value, radix);
		}

		internal override string ToString(object value, NumberFormatInfo formatInfo)
		{
			// The "G" format gives plain digits; for example, 255 becomes "255".
			return ((UInt16)value).ToString("G", formatInfo);
		}

		internal override Type TargetType
		{
			get { return typeof(UInt16); }
		}
	}
}
