using System;
using System.Xml.Serialization;

namespace GalraNo.RT.TransactionsObject
{
    /// <summary>
    /// Represents an EDI 270/271 inquiry/response transaction, which is used to verify the status of a patient's insurance
    /// coverage.  EDI  270/271 is the most common message used for patient eligibility with insurance plans, and is used by the
    /// clearinghouse and HIPAA logic engines to exchange information between requestors and payers.
    /// </summary>
    public interface iEligibilityRequest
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
        X12Collection<LOOP_270_2000A> Loop_2000A { get; set; }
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
        /// Gets or sets the X12 message (ANSI ASC X12N 270)
        /// </summary>
        [XmlElement]
        string X12 { get; set; }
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
