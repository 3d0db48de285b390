using System;
using System.Windows.Data;
using System.Globalization;

namespace ImageGear.ART.Windows.Controls.MarkPropertyGrid.Converters
{
  /// <summary>
  /// This class is used for value conversion between the source and the target of the databiding, EnumWrapper.
  /// The main objective of this class is to convert from an Enum type to EnumWarpper type. This is to assist
  /// the property grid in displaying a human readable form of the enum value.
  /// </summary>
  class EnumValueConverter : IValueConverter
  {
    /// <summary>
    /// Wraps an enum value so the grid shows a readable name; ConvertBack unwraps it and throws if
    /// handed anything other than an EnumWrapper.
    /// </summary>
    public Object Convert(Object value, Type targetType, Object parameter, CultureInfo culture)
    {
      return EnumHelper.GetValueWrapped(value);
    }

    public Object ConvertBack(Object value, Type targetType, Object parameter, CultureInfo culture)
    {
      return ((EnumWrapper)value).Value;
    }
  }
}
