// Stand-in for WSE 3.0's envelope reading (Microsoft.Web.Services3.Messaging): a received message is
// loaded whole into a SoapEnvelope and read back from it after the pipeline has run.
using System;
using System.IO;
using System.Text;
using System.Xml;

namespace Microsoft.Web.Services3.Messaging
{
    internal static class EnvelopeReader
    {
        internal static void Load(SoapEnvelope envelope, Stream stream, string contentType)
        {
            envelope.XmlResolver = null;
            string charset = CharsetOf(contentType);
            if (charset != null)
            {
                envelope.Encoding = Encoding.GetEncoding(charset);
            }
            using (StreamReader reader = new StreamReader(stream, envelope.Encoding, true))
            {
                XmlReaderSettings settings = new XmlReaderSettings();
                settings.DtdProcessing = DtdProcessing.Prohibit;
                settings.XmlResolver = null;
                envelope.Load(XmlReader.Create(reader, settings));
            }
        }

        internal static XmlReader CreateReader(SoapEnvelope envelope)
        {
            XmlTextReader reader = new XmlTextReader(new StringReader(envelope.OuterXml));
            reader.DtdProcessing = DtdProcessing.Prohibit;
            reader.XmlResolver = null;
            reader.WhitespaceHandling = WhitespaceHandling.Significant;
            reader.Normalization = true;
            return reader;
        }

        private static string CharsetOf(string contentType)
        {
            if (string.IsNullOrEmpty(contentType))
            {
                return null;
            }
            foreach (string part in contentType.Split(';'))
            {
                string p = part.Trim();
                if (p.StartsWith("charset=", StringComparison.OrdinalIgnoreCase))
                {
                    return p.Substring(8).Trim('"', ' ');
                }
            }
            return null;
        }
    }
}
