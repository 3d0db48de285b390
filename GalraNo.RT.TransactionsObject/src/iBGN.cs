using System;
using System.Xml.Serialization;

namespace GalraNo.RT.TransactionsObject
{
    /// <summary>
    /// Beginning segment
    /// <para>To indicate the beginning of a transaction set.</para>
    /// </summary>
    public interface iBGN
    {
        /// <summary>
        /// Transaction Set Purpose Code
        /// </summary>
        [XmlElement]
        string TransactionSetPurposeCode { get; set; }
        /// <summary>
        /// Transaction Set Identifier Code
        /// </summary>
        [XmlElement]
        string TransactionSetIdentifierCode { get; set; }
        /// <summary>
        /// Transaction Set Creation Date
        /// </summary>
        [XmlElement]
        string TransactionSetCreationDate { get; set; }
        /// <summary>
        /// Transaction Set Creation Time
        /// </summary>
        [XmlElement]
        string TransactionSetCreationTime { get; set; }
        /// <summary>
        /// Time Zone Code
        /// </summary>
        [XmlElement]
        string TimeZoneCode { get; set; }
        /// <summary>
        /// Prior Transaction Set Identifier Code
        /// </summary>
        [XmlElement]
        string PriorTransactionSetIdentifierCode { get; set; }
        /// <summary>
        /// Action Code
        /// </summary>
        [XmlElement]
        string ActionCode { get; set; }
        /// <summary>
        /// Security Level Code
        /// </summary>
        [XmlElement]
        string SecurityLevelCode { get; set; }
        /// <summary>
        /// XML representation of this object
        /// </summary>
        [XmlIgnore]
        string XML { get; }
    }
}
