using System;
using System.Xml.Serialization;

namespace GalraNo.RT.TransactionsObject
{
    /// <summary>
    /// Functional Group Header
    /// </summary>
    public interface iGS
    {
        /// <summary>
        /// Functional Identifier Code
        /// </summary>
        [XmlElement]
        string FunctionalIdentifierCode { get; set; }
        /// <summary>
        /// Application Sender Code
        /// </summary>
        [XmlElement]
        string ApplicationSenderCode { get; set; }
        /// <summary>
        /// Application Receiver Code
        /// </summary>
        [XmlElement]
        string ApplicationReceiverCode { get; set; }
        /// <summary>
        /// Date
        /// </summary>
        [XmlElement]
        string TransactionDate { get; set; }
        /// <summary>
        /// Time
        /// </summary>
        [XmlElement]
        string TransactionTime { get; set; }
        /// <summary>
        /// Group Control Number
        /// </summary>
        [XmlElement]
        string GroupControlNumber { get; set; }
        /// <summary>
        /// Responsible Agency Code
        /// </summary>
        [XmlElement]
        string ResponsibleAgencyCode { get; set; }
        /// <summary>
        /// Version / Release / Industry Identifier Code
        /// </summary>
        [XmlElement]
        string VersionReleaseIndustryIdentifierCode { get; set; }
        /// <summary>
        /// Xml representation of this object.
        /// </summary>
        [XmlIgnore]
        string XML { get; }
    }
}
