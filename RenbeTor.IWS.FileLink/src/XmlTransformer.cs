using System;
using System.IO;
using System.Xml;
using System.Xml.Xsl;
using System.Net;

namespace RenbeTor.IWS.FileLink {
    internal class XmlTransformer {
        /// <summary>
        /// Applies an XSL stylesheet to an XML file and writes the result; all three parameters are
        /// file paths.
        /// </summary>
        public static void TransformXML(string XMLFileName, string XSLFileName, string OutputFileName) {
            // Optional - UTC Date and Time should be the same for all outputs in a group
            DateTime utcNow = DateTime.UtcNow;
            // Setup output settings.
            XmlWriterSettings writerSettings = new XmlWriterSettings();
            // Auto conformance allows output that is a fragment as well as a full document.
            writerSettings.ConformanceLevel = ConformanceLevel.Auto;
            writerSettings.CheckCharacters = true;
            writerSettings.CloseOutput = true;

            // Using the network credentials - to access XSL files on a network
            XmlUrlResolver xmlResolver = new XmlUrlResolver();
            xmlResolver.Credentials = CredentialCache.DefaultNetworkCredentials;

            // Setup XML Transformation parameters
            XsltArgumentList xsltArgList = new XsltArgumentList();
            // Document ID should be unique within a given datagroup
            // GUID should be unique globally
            xsltArgList.AddParam("UTCNow", "", utcNow.ToString("yyyyMMddHHmmss"));
            // DocID is the timestamp's 64-bit binary form cast to double, because XSLT numbers are
            // doubles; large values may lose precision.
            xsltArgList.AddParam("DocID", "", (double)utcNow.ToBinary()); // Should be unique per datagroup
            xsltArgList.AddParam("GUID", "", Guid.NewGuid().ToString()); // Should be unique globally

            using (StreamWriter outputStreamWriter = new StreamWriter(OutputFileName)) {
                using (XmlWriter writer = XmlWriter.Create(outputStreamWriter, writerSettings)) {
                    using (XmlReader reader = XmlReader.Create(XMLFileName)) {
                        // Turn off XSLT document functions (not needed)
                        XsltSettings xsltSettings = new XsltSettings(false, true);
                        // Establish a XSL Transformation instance (CPU intensive)
                        XslCompiledTransform transform = new XslCompiledTransform();
                        // The resolver with default credentials is used for the stylesheet and
                        // anything it imports or includes.
                        transform.Load(XSLFileName, xsltSettings, xmlResolver);
                        transform.Transform(reader, xsltArgList, writer);
                        reader.Close();
                    }
                    writer.Close();
                }
            }
        }
    }
}
