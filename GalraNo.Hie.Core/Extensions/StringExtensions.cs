using System.Globalization;

namespace GalraNo.Hie.Core.Extensions
{
    public static class StringExtensions
    {
        public static bool IsNullOrEmpty(this string value)
        {
            return string.IsNullOrEmpty(value);
        }

        /// <summary>string.Format with the format as the target.</summary>
        public static string FormatStr(this string format, params object[] args)
        {
            return string.Format(CultureInfo.InvariantCulture, format, args);
        }
    }
}

namespace GalraNo.Hie.Core.Extensions
{
    using System.Xml.Linq;
    // scratch: XML helpers the IREM work units call
    public static class XElementExtensions
    {
        public static string ElementValueOrEmpty(this XElement element, XName name)
        {
            XElement child = element.Element(name);
            return child == null ? string.Empty : child.Value;
        }

        public static string AttributeValueOrEmpty(this XElement element, XName name)
        {
            XAttribute attribute = element.Attribute(name);
            return attribute == null ? string.Empty : attribute.Value;
        }

        public static void RemoveIfExists(this XElement element)
        {
            if (element != null) element.Remove();
        }

        public static void RemoveIfExists(this XElement element, XName name)
        {
            element.Element(name).RemoveIfExists();
        }
    }
}
