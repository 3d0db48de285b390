using System;
using System.Xml;
using System.Xml.Serialization;

namespace GalraNo.RT.TransactionsObject
{
    /// <summary>
    /// Represents an EDI 276 (Claim/Encounter Status) request transaction, which is used by requestors to send 276 requests to
    /// payers.
    /// </summary>
    public interface iClaimStatusRequest
    {
        /// <summary>
        /// Transaction Set Header 
        /// </summary>
        [XmlElement]
        ST ST { get; set; }
        /// <summary>
        /// Beginning of Hierarchical Transaction 
        /// </summary>
        [XmlElement]
        BHT BHT { get; set; }
        /// <summary>
        /// Information Source Level 
        /// </summary>
        [XmlElement]
        X12Collection<LOOP_276_2000A> Loop_2000A { get; set; }
        /// <summary>
        /// Transaction Set Trailer
        /// </summary>
        [XmlElement]
        SE SE { get; set; }
        /// <summary>
        /// X12 request errors
        /// </summary>
        [XmlIgnore]
        X12Collection<X12Error> X12Errors { get; set; }
        /// <summary>
        /// Gets or sets the system specific payer identifier
        /// </summary>
        [XmlElement]        
        string NgPayerId { get; set; }
        /// <summary>
        /// Gets or sets the X12 message (ANSI ASC X12N 276)
        /// </summary>
        [XmlElement]
        string X12 { get; set; }
        /// <summary>
        /// Gets the XML of this object
        /// </summary>
        [XmlIgnore]
        string XML { get; }

        /// <summary>
        /// Represents the Transaction Guid of Request
        /// </summary>
        [XmlElement]
        Guid TransactionGuid { get; set; }
    }
}
