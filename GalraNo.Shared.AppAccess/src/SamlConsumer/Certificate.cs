/*
 * Loads X.509 certificates from bytes and converts between the XmlDocument and XDocument models.
 * GCComplete opens the embedded s-sc.zip resource. Its password is the UTF-8 text of the
 * Base64-decoded SSCCPManager.SString result. GCComplete then joins the bytes of every entry into
 * one array, the byte form that GetCert and LoadCertificate accept.
 */
using System;
using System.IO;
using System.Reflection;
using System.Security.Cryptography.X509Certificates;
using System.Xml;
using System.Xml.Linq;
using ICSharpCode.SharpZipLib.Zip;


namespace GalraNo.Shared.AppAccess.SamlConsumer
{
    public class Certificate
    {
        public X509Certificate2 Cert { get; set; }

        public void LoadCertificate(byte[] certificate)
        {
            Cert = new X509Certificate2();
            Cert.Import(certificate);
        }

        /// <summary>
        /// Keeps only the low byte of each character, so a character above 255 loses its high byte.
        /// </summary>
        private byte[] StringToByteArray(string st)
        {
            byte[] ba = new byte[st.Length];
            for (int i = 0; i < st.Length; i++)
            {
                ba[i] = (byte)st[i];
            }
            return ba;
        }

        public byte[] GCComplete()
        {
            SSCCPManager sm = new SSCCPManager();
            sm.SString();
            Stream zip = Assembly.GetExecutingAssembly().GetManifestResourceStream("GalraNo.Shared.AppAccess.s-sc.zip");
            ZipInputStream zipStream = new ZipInputStream(zip);
            // The SString result must be valid Base64, or FormatException is thrown here.
            zipStream.Password = System.Text.Encoding.UTF8.GetString(Convert.FromBase64String(sm.SString()));
            MemoryStream sourceContainedInFileName = new MemoryStream();
            // Entries are appended in archive order with nothing between them. Each buffer is
            // sized from the entry's declared length.
            while (zipStream.GetNextEntry() != null)
            {
                byte[] buffer = new byte[zipStream.Length];
                zipStream.Read(buffer, 0, (int)zipStream.Length);
                sourceContainedInFileName.Write(buffer, 0, buffer.Length);
            }
            return sourceContainedInFileName.ToArray();
        }

        public X509Certificate2 GetCert(byte[] bytes)
        {
            X509Certificate2 certificate = new X509Certificate2(bytes);
            return certificate;
        }

        /// <summary>
        /// Streams the XDocument through an XmlReader into a new XmlDocument, leaving the source
        /// unchanged.
        /// </summary>
        public XmlDocument ConvertXDocumentToXmlDocument(XDocument xDoc)
        {
            XmlDocument doc = new XmlDocument();
            using (var xmlReader = xDoc.CreateReader())
            {
                doc.Load(xmlReader);
            }
            return doc;
        }

        public XDocument ConvertXmlDocumentToXDocument(XmlDocument xmlDoc)
        {           
            using (var nodeReader = new XmlNodeReader(xmlDoc))
            {
                // Moves past any declaration or leading nodes to the root element before loading.
                nodeReader.MoveToContent();
                return XDocument.Load(nodeReader);
            }
        }
    }
}
