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
        public static bool IsGuid(this string value)
        {
            Guid result;
            return Guid.TryParse(value, out result);
        }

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

        /// <summary>The object that the XML text serializes (GalraNoXmlSerializer.Deserialize).</summary>
        public static T Deserialize<T>(this string xml)
        {
            return GalraNoXmlSerializer.Deserialize<T>(xml);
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
