using System;
using System.ComponentModel;
using System.Linq;

namespace ImageGear.ART.Windows.Controls.MarkPropertyGrid.Converters
{
	/// <summary>Represents a <see cref="TypeConverter"/> class,
	/// which converts the specified time to its MicrosoftT .NETT equivalent</summary>
	internal class TimeSpanConverter : TypeConverter
	{
		/// <summary>Overloaded. Returns whether this converter can convert an object
		/// of the given type to the type of this converter, using the specified context.</summary>
		/// 
		/// <param name="context">An System.ComponentModel.ITypeDescriptorContext that provides
		/// a format context.</param>
		/// <param name="sourceType">A System.Type that represents the type you want to convert from.</param>
		/// 
		/// <returns>true if this converter can perform the conversion; otherwise, false.</returns>
		public override Boolean CanConvertFrom(ITypeDescriptorContext context, Type sourceType)
		{
			// Strings are accepted on top of whatever the base converter accepts.
			return sourceType == typeof(String) || base.CanConvertFrom(context, sourceType);
		}
		
		/// <summary>Overloaded. Converts the given object to the type of this converter, 
		/// using the specified context and culture information.</summary>
		/// 
		/// <param name="context">An System.ComponentModel.ITypeDescriptorContext
		/// that provides a format context.</param>
		/// <param name="culture">The System.Globalization.CultureInfo to use as the current
		/// culture.</param>
		/// <param name="value">The System.Object to convert.</param>
		/// 
		/// <returns>An System.Object that represents the converted value.</returns>
		/// <exception cref="System.FormatException">The conversion cannot be performed.</exception>
		public override Object ConvertFrom(ITypeDescriptorContext context, System.Globalization.CultureInfo culture, Object value)
		{
			if (value is String)
			{
				// Surrounding whitespace is trimmed first. Text such as "1.02:03:04" becomes 1
				// day, 2 h, 3 min, 4 s.
				String s = ((String)value).Trim();
				try
				{
					// The culture argument is not passed to the parser.
					return TimeSpan.Parse(s);
				}
				catch (FormatException)
				{
					// The new FormatException has no parser message. An OverflowException, as for
					// "25:00", passes through unchanged.
					throw new FormatException();
				}
			}
			else
			{
				// Non-string values go to the base converter, which throws NotSupportedException
				// for types it cannot convert.
				return base.ConvertFrom(context, culture, value);
			}
		}
	}
}
