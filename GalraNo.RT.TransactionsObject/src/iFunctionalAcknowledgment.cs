using System.Xml.Serialization;

namespace GalraNo.RT.TransactionsObject
{
    /// <summary>
    /// Functional Acknowledgement (998 X/12 (Set header Level))
    /// </summary>
    public interface iFunctionalAcknowledgment
    {
        /// <summary>
        /// Transaction Set Header.
        /// </summary>
        [XmlElement]
        ST ST { get; set; }

        /// <summary>
        /// Functional group response header.
        /// </summary>
        [XmlElement]
        AK1 AK1 { get; set; }

        /// <summary>
        /// Functional loop (AK2) - Transaction set response header.
        /// </summary>
        [XmlElement]
        X12Collection<LOOP_997_AK2> Loop_AK2 { get; set; }

        /// <summary>
        /// Functional loop (AK2/AK3) - Transaction set response header.
        /// </summary>
        [XmlElement]
        X12Collection<LOOP_997_AK2AK3> Loop_AK2AK3 { get; set; }

        /// <summary>
        /// Functional loop (AK5) - Transaction set response trailer.
        /// </summary>
        [XmlElement]
        X12Collection<LOOP_997_2000> Loop_2000 { get; set; }

        /// <summary>
        /// Functional group response trailer.
        /// </summary>
        [XmlElement]
        AK9 AK9 { get; set; }

        /// <summary>
        /// Transaction Set Trailer.
        /// </summary>
        [XmlElement]
        SE SE { get; set; }

        /// <summary>
        /// Gets or sets the X12 errors (if any) accompanying the transaction.
        /// </summary>
        [XmlIgnore]
        X12Collection<X12Error> X12Errors { get; set; }

        /// <summary>
        /// True if this object exists in the system, otherwise false.  Return false if the object has not been saved, or if it does
        /// not exist.
        /// </summary>
        [XmlAttribute]
        bool Exists { get; set; }

        /// <summary>
        /// Raw X12 message of the parent message.
        /// </summary>
        [XmlAttribute]
        string X12 { get; set; }
        /// <summary>
        /// Xml of this object
        /// </summary>
        [XmlIgnore]
        string XML { get; }
    }
}
