using System.IO;
using System.Text;
using System.Xml;
using System.Xml.Serialization;

namespace GalraNo.Util
{
    /// <summary>Turns an object into its XML text (XmlSerializer) and back.</summary>
    public static class XmlSerializationTools
    {
        /// <summary>The object as an XML document text.</summary>
        public static string Serialize<T>(T value)
        {
            var serializer = new XmlSerializer(typeof(T));
            var text = new StringBuilder();
            using (var writer = new StringWriter(text))
            {
                serializer.Serialize(writer, value);
            }
            return text.ToString();
        }

        /// <summary>The object that the XML text describes.</summary>
        public static T Deserialize<T>(string xml)
        {
            var serializer = new XmlSerializer(typeof(T));
            using (var reader = XmlReader.Create(new StringReader(xml), new XmlReaderSettings { DtdProcessing = DtdProcessing.Prohibit, XmlResolver = null }))
            {
                return (T)serializer.Deserialize(reader);
            }
        }
    }
}
