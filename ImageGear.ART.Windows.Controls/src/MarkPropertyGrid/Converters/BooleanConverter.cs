/*
 * Lets a property grid turn typed text into a bool. String input is trimmed and parsed, and any
 * other source type falls back to the base TypeConverter.
 */
using System;
using System.ComponentModel;
using System.Globalization;

namespace ImageGear.ART.Windows.Controls.MarkPropertyGrid.Converters
{
    class BooleanConverter : TypeConverter
    {
        public override bool CanConvertFrom(ITypeDescriptorContext context, Type sourceType)
        {
            return (sourceType == typeof(string) || base.CanConvertFrom(context, sourceType));
        }

        public override object ConvertFrom(ITypeDescriptorContext context, CultureInfo culture, object value)
        {
            if (value is string)
            {
                string inputsToTrim = (string)value;
                string trimmedInputs = inputsToTrim.Trim();

                try
                {
                    return Boolean.Parse(trimmedInputs);
                }
                catch (FormatException dataTypeException)
                {
                    // Rethrows with the raw input and the target type in the message, keeping the
                    // parse error as the inner exception.
                    throw new FormatException(string.Format("Unable to convert {0} - {1}", (string)value, typeof(Boolean).Name), dataTypeException);
                }
            }

            return base.ConvertFrom(context, culture, value);
        }
    }
}
