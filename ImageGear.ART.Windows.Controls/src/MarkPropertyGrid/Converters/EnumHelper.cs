// Written from the callers in 220 (the property grid's EnumTypeConverter and EnumValueConverter): the values of
// an enumeration for a list, each wrapped with the text that the list shows.
using System;
using System.Collections.Generic;

namespace ImageGear.ART.Windows.Controls.MarkPropertyGrid.Converters
{
    /// <summary>An enumeration value with the text shown for it (its name, underscores as spaces).</summary>
    internal class EnumWrapper
    {
        public EnumWrapper(object value)
        {
            Value = value;
        }

        public object Value { get; private set; }

        public override string ToString()
        {
            return Value.ToString().Replace('_', ' ');
        }

        public override bool Equals(object obj)
        {
            EnumWrapper other = obj as EnumWrapper;
            return other != null && Object.Equals(Value, other.Value);
        }

        public override int GetHashCode()
        {
            return Value == null ? 0 : Value.GetHashCode();
        }
    }

    internal static class EnumHelper
    {
        /// <summary>The wrapped values of an enumeration type, in declaration order.</summary>
        public static List<EnumWrapper> GetValues(Type enumType)
        {
            List<EnumWrapper> values = new List<EnumWrapper>();
            foreach (object value in Enum.GetValues(enumType))
                values.Add(new EnumWrapper(value));
            return values;
        }

        /// <summary>One value, wrapped.</summary>
        public static EnumWrapper GetValueWrapped(object value)
        {
            return new EnumWrapper(value);
        }
    }
}
