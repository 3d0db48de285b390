using System.IO;
using System.Text;
using System.Xml;
using System.Xml.Serialization;

namespace GalraNo.Hie.Core
{
    public enum SerializerType
    {
        Xml
    }

    /// <summary>
    /// Reads and writes objects as files in the chosen format.
    /// </summary>
    public class GalraNoSerializer
    {
        private readonly SerializerType serializerType;

        public GalraNoSerializer(SerializerType serializerType)
        {
            this.serializerType = serializerType;
        }

        public T DeserializeFromFile<T>(string filePath)
        {
            return GalraNoXmlSerializer.DeserializeFromFile<T>(filePath);
        }

        /// <summary>The object as XML text.</summary>
        public string SerializeToString<T>(T value)
        {
            var settings = new XmlWriterSettings { Indent = true, OmitXmlDeclaration = true };
            using (var writer = new StringWriter())
            using (var xmlWriter = XmlWriter.Create(writer, settings))
            {
                new XmlSerializer(typeof(T)).Serialize(xmlWriter, value);
                xmlWriter.Flush();
                return writer.ToString();
            }
        }

        public void SerializeToFile<T>(T value, string filePath)
        {
            GalraNoXmlSerializer.SerializeToFile(value, filePath);
        }
    }

    /// <summary>
    /// XmlSerializer over files and strings.
    /// </summary>
    public static class GalraNoXmlSerializer
    {
        public static T DeserializeFromFile<T>(string filePath)
        {
            using (var stream = File.OpenRead(filePath))
            {
                return (T) new XmlSerializer(typeof(T)).Deserialize(stream);
            }
        }

        /// <summary>Reads a T from a stream (an embedded resource, say); the stream is left open.</summary>
        public static T Deserialize<T>(Stream stream)
        {
            return (T) new XmlSerializer(typeof(T)).Deserialize(stream);
        }

        public static T Deserialize<T>(string xml)
        {
            using (var reader = new StringReader(xml))
            {
                return (T) new XmlSerializer(typeof(T)).Deserialize(reader);
            }
        }

        public static void SerializeToFile<T>(T value, string filePath)
        {
            var settings = new XmlWriterSettings { Indent = true, Encoding = new UTF8Encoding(false) };
            using (var writer = XmlWriter.Create(filePath, settings))
            {
                new XmlSerializer(value.GetType()).Serialize(writer, value);
            }
        }
    }
}

namespace GalraNo.Hie.Core.Core { internal static class NamespaceMarker { } }
namespace GalraNo.Hie.Core.Tracing { internal static class NamespaceMarker { } }
