using System.Xml.Serialization;

namespace GalraNo.RT.TransactionsObject
{
    /// <summary>
    /// Batch for Enrolment and Maintenance
    /// </summary>
    public interface iEnrolmentAndMaintenanceBatch
    {
        /// <summary>
        /// Interchange Control Header
        /// </summary>
        [XmlElement]
        ISA ISA { get; set; }
        /// <summary>
        /// Functional Group Header
        /// </summary>
        [XmlElement]
        GS GS { get; set; }
        /// <summary>
        /// Functional Group Trailer
        /// </summary>
        [XmlElement]
        GE GE { get; set; }
        /// <summary>
        /// Interchange Control Trailer
        /// </summary>
        [XmlElement]
        IEA IEA { get; set; }
        /// <summary>
        /// Raw X12 834 message
        /// </summary>
        [XmlElement]
        string X12 { get; set; }
        /// <summary>
        /// AKA Batch ID (primary key in RTS database)
        /// </summary>
        [XmlElement]
        string RTSTransactionID { get; set; }
        /// <summary>
        /// Date the batch was sent to the clearinghouse.
        /// </summary>
        [XmlElement]
        string TransactionDate { get; set; }
        /// <summary>
        /// Time the batch was sent to the clearinghouse.
        /// </summary>
        [XmlElement]
        string TransactionTime { get; set; }
        /// <summary>
        /// XML of the object
        /// </summary>
        [XmlIgnore]
        string XML { get; }
    }
}
