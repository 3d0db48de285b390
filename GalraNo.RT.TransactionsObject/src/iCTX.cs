using System.Xml.Serialization;

namespace GalraNo.RT.TransactionsObject
{
    /// <summary>
    /// Transaction Set Notes
    /// <para>To transmit an associated free-form description of adata record or transaction set content.</para>
    /// <para>This segment can reference the loop, segment, or data element.</para>
    /// </summary>
    public interface iCTX
    {
        /// <summary>
        /// Context Identification (C998)
        /// </summary>
        [XmlElement]
        C998 ContextIdentification { get; set; }
        /// <summary>
        /// Segment ID Code
        /// </summary>
        [XmlElement]
        string SegmentIdCode { get; set; }
        /// <summary>
        /// Segment Position in Transaction Set
        /// </summary>
        [XmlElement]
        string SegmentPositionInTransactionSet { get; set; }
        /// <summary>
        /// Loop Identifier Code
        /// </summary>
        [XmlElement]
        string LoopIdentifierCode { get; set; }
        /// <summary>
        /// Position in Segment (C030)
        /// </summary>
        [XmlElement]
        C030 PositionInSegment { get; set; }
        /// <summary>
        /// Reference In Segment (C999)
        /// </summary>
        [XmlElement]
        C999 ReferenceInSegment { get; set; }
        /// <summary>
        /// XML of the object
        /// </summary>
        [XmlIgnore]
        string XML { get; }
    }
}
