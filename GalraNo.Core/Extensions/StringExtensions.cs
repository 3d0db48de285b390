using System.Collections;
using System.Collections.Generic;
using System.Globalization;
using System.Text;

namespace GalraNo.Core.Extensions
{
    public static class StringExtensions
    {
        /// <summary>string.Format with the format as the target: "{0}\\{1}.log".FormatStr(dir, name).</summary>
        public static string FormatStr(this string format, params object[] args)
        {
            return string.Format(CultureInfo.CurrentCulture, format, args);
        }

        public static bool IsNullOrEmpty(this string value)
        {
            return string.IsNullOrEmpty(value);
        }

        /// <summary>Whether the text is a GUID; the all-zero GUID counts only when excludeEmpty is false.</summary>
        public static bool IsValidGuid(this string value, bool excludeEmpty = true)
        {
            System.Guid id;
            if (!System.Guid.TryParse(value, out id))
                return false;
            return !excludeEmpty || id != System.Guid.Empty;
        }

        /// <summary>string.Format with the format as the target (as FormatStr).</summary>
        public static string FormatString(this string format, params object[] args)
        {
            return string.Format(CultureInfo.CurrentCulture, format, args);
        }

        /// <summary>The enum value of that name, any case ("PRACTICE" reads as Practice).</summary>
        public static T AsEnum<T>(this string value) where T : struct
        {
            return (T)System.Enum.Parse(typeof(T), value, true);
        }

        public static byte[] ToUtf8Bytes(this string text)
        {
            return text == null ? null : Encoding.UTF8.GetBytes(text);
        }
    }

    public static class EnumerableExtensions
    {
        /// <summary>The items as a List (the same list when it is one already).</summary>
        public static List<T> AsList<T>(this IEnumerable<T> items)
        {
            return items as List<T> ?? new List<T>(items);
        }

        public static ArrayList ToArrayList(this IEnumerable items)
        {
            ArrayList list = new ArrayList();
            foreach (object o in items)
                list.Add(o);
            return list;
        }
    }
}
