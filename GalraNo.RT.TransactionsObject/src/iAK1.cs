using System;
using System.Xml.Serialization;

namespace GalraNo.RT.TransactionsObject
{
    /// <summary>
    /// Functional group ACK (CA reject message code)
    /// <para>To start acknowledgment of a single functional group.</para>
    /// <para>The sender shall transmit one AK1 segment for each original functional group.</para>
    /// </summary>
    public interface iAK1
    {
        /// <summary>
        /// Functional Identifier Code
        /// </summary>
        [XmlElement]
        string FunctionalIdentifierCode { get; set; }
        /// <summary>
        /// Group Control Number
        /// </summary>
        [XmlElement]
        string GroupControlNumber { get; set; }
        /// <summary>
        /// Version/Release/Industry Identifier Code
        /// </summary>
        [XmlElement]
        string VersionReleaseIndustryIdentifierCode  { get; set; }
        /// <summary>
        /// XML representation of the object
        /// </summary>
        [XmlIgnore]
        string XML { get; }
    }
}
