using System;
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

        /// <summary>The value read in the first of the formats that fits; null where none does.</summary>
        public static DateTime? ParseToDateOrNull(this string value, params string[] formats)
        {
            DateTime result;
            if (!string.IsNullOrEmpty(value) &&
                DateTime.TryParseExact(value.Trim(), formats, CultureInfo.InvariantCulture, DateTimeStyles.None, out result))
                return result;
            return null;
        }

        /// <summary>The time as an HL7 DTM to the second: yyyyMMddHHmmss.</summary>
        public static string ToHl7DtmString(this DateTime value)
        {
            return value.ToString("yyyyMMddHHmmss", CultureInfo.InvariantCulture);
        }

        /// <summary>The time in UTC as an HL7 DTM (yyyyMMddHHmmss).</summary>
        public static string ToUtcHl7DtmString(this DateTime value)
        {
            return value.ToUniversalTime().ToHl7DtmString();
        }

        /// <summary>The time in UTC as an HL7 DTM (yyyyMMddHHmmss); null for no time.</summary>
        public static string ToUtcHl7DtmString(this DateTime? value)
        {
            return value.HasValue ? value.Value.ToUniversalTime().ToHl7DtmString() : null;
        }

        /// <summary>The date as HL7 writes a date: yyyyMMdd.</summary>
        public static string ToHl7DateString(this DateTime value)
        {
            return value.ToString("yyyyMMdd", CultureInfo.InvariantCulture);
        }

        private static readonly string[] Hl7DtmFormats =
        {
            "yyyyMMddHHmmss.FFFFzzz", "yyyyMMddHHmmsszzz", "yyyyMMddHHmmzzz", "yyyyMMddHHzzz",
            "yyyyMMddHHmmss.FFFF", "yyyyMMddHHmmss", "yyyyMMddHHmm", "yyyyMMddHH", "yyyyMMdd", "yyyyMM", "yyyy"
        };

        /// <summary>
        /// An HL7 DTM value (YYYY[MM[DD[HH[MM[SS[.S...]]]]]][+/-ZZZZ]) as a DateTime, or null when it is not one.
        /// </summary>
        public static DateTime? ToHl7DtmDateTimeOrDefault(this string value)
        {
            if (string.IsNullOrEmpty(value)) return null;
            string s = value.Trim();
            // .NET reads an offset as +hh:mm; HL7 writes +hhmm.
            int sign = Math.Max(s.LastIndexOf('+'), s.LastIndexOf('-'));
            if (sign > 0 && s.Length - sign == 5) s = s.Substring(0, sign + 3) + ":" + s.Substring(sign + 3);
            DateTime result;
            if (DateTime.TryParseExact(s, Hl7DtmFormats, CultureInfo.InvariantCulture, DateTimeStyles.None, out result))
                return result;
            return null;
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

        /// <summary>True for no element or one without a value.</summary>
        public static bool IsNullOrEmpty(this XElement element)
        {
            return element == null || string.IsNullOrEmpty(element.Value);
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

namespace GalraNo.Hie.Core.Extensions
{
    public static class UriExtensions
    {
        /// <summary>True for an https address.</summary>
        public static bool IsSecure(this System.Uri uri)
        {
            return uri != null && uri.IsAbsoluteUri && uri.Scheme == System.Uri.UriSchemeHttps;
        }
    }
}
