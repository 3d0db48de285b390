using System;
using System.Collections.Generic;
using System.Linq;
using System.Net;
using System.Text;
using System.Xml.Linq;
using GalraNo.Hie.Core.Logging;

namespace GalraNo.Hie.Core.Extensions
{
    /// <summary>The XML helpers of the HIE gateway under the names its files call them by.</summary>
    public static class XmlNodeExtensions
    {
        /// <summary>The attribute's value, or "" where the element has no such attribute (AttributeValueOrEmpty).</summary>
        public static string AttrOrEmpty(this XElement element, XName name)
        {
            return element.AttributeValueOrEmpty(name);
        }

        /// <summary>The attribute's value, or the default where the element has no such attribute.</summary>
        public static string AttrOrDefault(this XElement element, XName name, string defaultValue)
        {
            var attribute = element.Attribute(name);
            return attribute == null ? defaultValue : attribute.Value;
        }

        /// <summary>The child element of that name, added first where there is none.</summary>
        public static XElement ElementOrCreate(this XElement element, XName name)
        {
            var child = element.Element(name);
            if (child == null)
            {
                child = new XElement(name);
                element.Add(child);
            }
            return child;
        }

        /// <summary>The descendants whose local name is this one, whatever their XML namespace.</summary>
        public static IEnumerable<XElement> DescendantsAnyNs(this XContainer container, string localName)
        {
            return container.Descendants().Where(e => e.Name.LocalName == localName);
        }
    }

    public static class ExceptionExtensions
    {
        /// <summary>The messages of the exception and of each inner exception, one after the other.</summary>
        public static string ExtractMessages(this Exception exception)
        {
            var messages = new StringBuilder();
            for (var current = exception; current != null; current = current.InnerException)
            {
                if (messages.Length > 0)
                {
                    messages.Append(" ");
                }
                messages.Append(current.Message);
            }
            return messages.ToString();
        }

        /// <summary>Writes the exception to the log4net logger of that name.</summary>
        public static void LogException(this Exception exception, string loggerName)
        {
            new Log4NetWrapper(loggerName).Error(exception.ToString());
        }
    }

    public static class GatewayStringExtensions
    {
        public static string HtmlEncode(this string value)
        {
            return WebUtility.HtmlEncode(value);
        }

        /// <summary>The value without the single quotes at either end (as 067's AdhocQueryRequestHelper.RemoveQuotes).</summary>
        public static string RemoveQuotes(this string value)
        {
            return value.Trim('\'');
        }

        public static T EnumParse<T>(this string value) where T : struct
        {
            return (T)Enum.Parse(typeof(T), value, true);
        }
    }

    public static class ItemExtensions
    {
        /// <summary>A list holding the one item.</summary>
        public static List<T> AsList<T>(this T item)
        {
            return new List<T> { item };
        }
    }
}

namespace GalraNo.Hie.Core.Extensions
{
    public static class ObjectCastExtensions
    {
        /// <summary>The object as the type it is known to be (a cast that throws when it is not).</summary>
        public static T As<T>(this object value)
        {
            return (T)value;
        }
    }
}

namespace GalraNo.Hie.Core.Extensions
{
    using System.Collections.Generic;
    using System.Linq;

    public static class GatewayCollectionExtensions
    {
        /// <summary>The items as an array; an empty array for none.</summary>
        public static T[] ToArrayOrEmpty<T>(this IEnumerable<T> items)
        {
            return items == null ? new T[0] : items.ToArray();
        }

        /// <summary>The items as an array; null for none or an empty list.</summary>
        public static T[] ToArrayOrNull<T>(this IEnumerable<T> items)
        {
            if (items == null) return null;
            var array = items.ToArray();
            return array.Length == 0 ? null : array;
        }

        /// <summary>Runs the action on each item; an item whose action throws is passed over.</summary>
        public static void ForEachTry<T>(this IEnumerable<T> items, Action<T> action)
        {
            if (items == null) return;
            foreach (var item in items)
            {
                try
                {
                    action(item);
                }
                catch (Exception)
                {
                }
            }
        }

        /// <summary>The items joined with the separator.</summary>
        public static string ToSeperatedString(this IEnumerable<string> items, string separator)
        {
            return items == null ? string.Empty : string.Join(separator, items);
        }

        /// <summary>True when the match holds for at least one item.</summary>
        public static bool TrueForOne<T>(this IEnumerable<T> items, Func<T, bool> match)
        {
            return items != null && items.Any(match);
        }
    }

    public static class GatewayComparisonExtensions
    {
        /// <summary>
        /// Compares two texts only where both have a value: their equality, or the given result when
        /// either is empty.
        /// </summary>
        public static bool CompareIfNotNullOrEmpty(this string left, string right, bool resultWhenEmpty)
        {
            if (string.IsNullOrEmpty(left) || string.IsNullOrEmpty(right)) return resultWhenEmpty;
            return string.Equals(left, right);
        }

        /// <summary>
        /// Compares two times only where both are set: their equality, or the given result when
        /// either is DateTime.MinValue.
        /// </summary>
        public static bool ComparIfNotMinValue(this DateTime left, DateTime right, bool resultWhenMinValue)
        {
            if (left == DateTime.MinValue || right == DateTime.MinValue) return resultWhenMinValue;
            return left == right;
        }

        public static int GetHashCodeIfNotNull(this string value)
        {
            return value == null ? 0 : value.GetHashCode();
        }

        public static int GetHashCodeIfNotNull(this DateTime value)
        {
            return value.GetHashCode();
        }

        /// <summary>The default value of the type (null for reference types).</summary>
        public static object GetDefault(this Type type)
        {
            return type.IsValueType ? Activator.CreateInstance(type) : null;
        }
    }
}
