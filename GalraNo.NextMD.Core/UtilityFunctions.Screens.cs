using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using System.Web;

namespace GalraNo.NextMD.Core
{
    // Helpers the portal screens call besides.
    public partial class UtilityFunctions
    {
        /// <summary>The message of an exception and its inner ones (RecursiveExceptionMessage), under a line telling what was being done.</summary>
        public static string RecursiveExceptionMessage(Exception ex, string context)
        {
            return (string.IsNullOrEmpty(context) ? string.Empty : context + "\r\n") + RecursiveExceptionMessage(ex);
        }

        /// <summary>A time stored in Greenwich time, in this machine's time; null stays null.</summary>
        public static DateTime? GetLocalDateTime(DateTime? universalTime)
        {
            return universalTime.HasValue ? DateTime.SpecifyKind(universalTime.Value, DateTimeKind.Utc).ToLocalTime() : (DateTime?)null;
        }

        /// <summary>The values of an enum, in order.</summary>
        public static List<T> EnumToList<T>()
        {
            return Enum.GetValues(typeof(T)).Cast<T>().ToList();
        }

        /// <summary>An enum value's Description attribute; its name where it has none.</summary>
        public static string GetEnumDescription(Enum value)
        {
            System.Reflection.FieldInfo field = value.GetType().GetField(value.ToString());
            DescriptionAttribute[] attributes = field == null ? new DescriptionAttribute[0]
                : (DescriptionAttribute[])field.GetCustomAttributes(typeof(DescriptionAttribute), false);
            return attributes.Length > 0 ? attributes[0].Description : value.ToString();
        }

        /// <summary>Text decoded from the web form (URL then HTML encoding).</summary>
        public static string HttpDecodeString(string value)
        {
            return HttpUtility.HtmlDecode(HttpUtility.UrlDecode(value ?? string.Empty));
        }

        /// <summary>The kind of file of an extension ("pdf", "doc"...), lower case, without the dot.</summary>
        public static string FileTypeForExtension(string extension)
        {
            return (extension ?? string.Empty).TrimStart('.').ToLowerInvariant();
        }
    }
}
