using System;
using System.Xml.Serialization;

namespace GalraNo.RT.TransactionsObject
{
    /// <summary>
    /// Represents an x12 shell for a eligibility response (X12 271) message.
    /// </summary>
    public interface iEligibilityResponse
    {
        /// <summary>
        /// Transaction Set Header
        /// </summary>
        [XmlElement]
        ST ST { get; set; }
        /// <summary>
        /// Beginning Of Hierarchical Transaction 
        /// </summary>
        [XmlElement]
        BHT BHT { get; set; }
        /// <summary>
        /// Information Source Level 
        /// </summary>
        [XmlElement]
        X12Collection<LOOP_271_2000A> Loop_2000A { get; set; }
        /// <summary>
        /// Transaction Set Trailer
        /// </summary>
        [XmlElement]
        SE SE { get; set; }
        /// <summary>
        /// Gets or sets the system specific payer identifier
        /// </summary>
        [XmlElement]        
        string NgPayerId { get; set; }
        /// <summary>
        /// Gets or sets the X12 message (ANSI ASC X12N 271)
        /// </summary>
        [XmlElement]
        string X12 { get; set; }
        /// <summary>
        /// Functional Group Response Trailer
        /// </summary>
        [XmlElement]
        FunctionalAcknowledgment FunctionalAcknowledgment { get; set; }
        /// <summary>
        /// Implementation Acknowledgement
        /// </summary>
        [XmlElement]
        ImplementationAcknowledgment ImplementationAcknowledgment { get; set; }
        /// <summary>
        /// Gets the XML of the object.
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
