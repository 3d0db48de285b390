/*
 * Runs an XSLT obtained from an ITransformLoader over XML given as a reader or a string, and
 * returns the output in a memory stream rewound to its start, ready for reading.
 */
using System.IO;
using System.Xml;
using GalraNo.Interfaces.QueueManager.Contracts.Xml;

namespace GalraNo.Interfaces.QueueManager.Xml
{
    public class XmlTransformHelper
    {
        public static MemoryStream Transform(XmlReader xmlReader, ITransformLoader transformLoader)
        {
            MemoryStream memoryStream = new MemoryStream();

            transformLoader.Load().Transform(xmlReader, null, memoryStream);
            // Rewinds the stream so callers read the output from the first byte; without this the
            // stream would appear empty.
            memoryStream.Position = 0;

            return memoryStream;
        }

        /// <summary>
        /// Wraps the string in a reader and hands off to the reader overload.
        /// </summary>
        public static MemoryStream Transform(string xmlString, ITransformLoader transformLoader)
        {
            StringReader stringReader = new StringReader(xmlString);
            XmlReader xmlReader = XmlReader.Create(stringReader);

            return Transform(xmlReader, transformLoader);
        }
    }
}
