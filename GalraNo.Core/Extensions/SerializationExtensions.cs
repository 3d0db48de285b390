using System;
using System.IO;
using System.Text;
using System.Xml;
using System.Xml.Serialization;

namespace GalraNo.Core.Extensions
{
    /// <summary>Objects to and from their XmlSerializer text.</summary>
    public static class SerializationExtensions
    {
        /// <summary>The object as XML text (no XML declaration), indented or on one line.</summary>
        public static string Serialize<T>(this T value, bool indent = true)
        {
            var settings = new XmlWriterSettings { Indent = indent, OmitXmlDeclaration = true };
            using (var writer = new StringWriter())
            using (var xmlWriter = XmlWriter.Create(writer, settings))
            {
                new XmlSerializer(typeof(T)).Serialize(xmlWriter, value);
                xmlWriter.Flush();
                return writer.ToString();
            }
        }

        /// <summary>The object (held as an object) as XML text of type T.</summary>
        public static string Serialize<T>(this object value, bool indent)
        {
            var settings = new XmlWriterSettings { Indent = indent, OmitXmlDeclaration = true };
            using (var writer = new StringWriter())
            using (var xmlWriter = XmlWriter.Create(writer, settings))
            {
                new XmlSerializer(typeof(T)).Serialize(xmlWriter, value);
                xmlWriter.Flush();
                return writer.ToString();
            }
        }

        /// <summary>The object as an XML document declared as UTF-8.</summary>
        public static string SerializeToUtf8<T>(this T value)
        {
            var settings = new XmlWriterSettings { Indent = true, Encoding = new UTF8Encoding(false) };
            using (var stream = new MemoryStream())
            {
                using (var xmlWriter = XmlWriter.Create(stream, settings))
                {
                    new XmlSerializer(typeof(T)).Serialize(xmlWriter, value);
                }
                return Encoding.UTF8.GetString(stream.ToArray());
            }
        }

        /// <summary>The object that the XML text serializes.</summary>
        public static T Deserialize<T>(this string xml)
        {
            using (var reader = new StringReader(xml))
            {
                return (T)new XmlSerializer(typeof(T)).Deserialize(reader);
            }
        }

        public static string ToUtf8String(this byte[] bytes)
        {
            return bytes == null ? null : Encoding.UTF8.GetString(bytes);
        }

        public static bool IsGuid(this string value)
        {
            Guid result;
            return Guid.TryParse(value, out result);
        }
    }
}
