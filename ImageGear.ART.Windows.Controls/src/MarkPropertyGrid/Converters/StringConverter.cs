/*
 * Converts property grid input to a string. Strings pass through unchanged, null becomes empty,
 * and other types go to the base TypeConverter.
 */
using System;
using System.ComponentModel;
using System.Globalization;

namespace ImageGear.ART.Windows.Controls.MarkPropertyGrid.Converters
{
  class StringConverter : TypeConverter
  {
    public override bool CanConvertFrom(ITypeDescriptorContext context, Type sourceType)
    {
        return sourceType == typeof(string) || base.CanConvertFrom(context, sourceType);
    }

    public override object ConvertFrom(ITypeDescriptorContext context, CultureInfo culture, object value)
    {
      if (value is string)
      {
        return value as string;
      }

      // Null maps to an empty string, so this path never returns null.
      if (value == null)
      {
        return "";
      }

      return base.ConvertFrom(context, culture, value);
    }
  }
}
