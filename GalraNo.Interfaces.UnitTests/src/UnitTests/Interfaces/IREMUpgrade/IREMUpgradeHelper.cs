/*
 * Static helpers for the iREM upgrade tests: one loads an embedded XML resource from the test
 * assembly into an XDocument, and two read the minorVersion and version attributes of the root
 * iREM element so tests can check what an upgrade unit wrote.
 */
using System;
using System.Linq;
using System.Xml;
using System.Xml.Linq;
using System.IO;
using System.Reflection;

namespace GalraNo.Interfaces.UnitTests.Interfaces.IREMUpgrade
{
    public class IREMUpgradeHelper
    {
        public static double GetIREMVersion(XDocument irem)
        {
            // Stays 0 when the attribute is missing, and TryParse also sets it to 0 when the text
            // does not parse.
            double version = 0;
            
            if(irem.Element("iREM").Attribute("minorVersion") != null)
            {
                double.TryParse(irem.Element("iREM").Attribute("minorVersion").Value, out version);
            }

            return version;
        }

        public static Version GetCodeBaseVersion(XDocument irem)
        {
            if(irem.Element("iREM").Attribute("version") != null)
            {
                return new Version(irem.Element("iREM").Attribute("version").Value);
            }

            // A missing version attribute yields 0.0 rather than null, so ToString() gives "0.0".
            return new Version();
        }

        public static XDocument LoadIREMDocumentFromResource(string resourceName)
        {
            using (Stream stream = Assembly.GetExecutingAssembly().GetManifestResourceStream(resourceName))
            {
                if (stream == null)
                    throw new Exception("Not able to load IREM from specified resource");

                using (XmlTextReader xmlTextReader = new XmlTextReader(stream))
                {
                    // External DTDs and entities are not fetched while reading.
                    xmlTextReader.XmlResolver = null;
                    return XDocument.Load(xmlTextReader, LoadOptions.PreserveWhitespace);
                }
            }
        }
    }
}
