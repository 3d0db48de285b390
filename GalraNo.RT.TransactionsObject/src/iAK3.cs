using System.Xml.Serialization;

namespace GalraNo.RT.TransactionsObject
{
    /// <summary>
    /// Data segment note (CD999 reject message code)
    /// <para>To report errors in a data segment or identify missing or unrecognized data segments.</para>
    /// <para>The AK3 identifies the data segment in error and may span two lines.</para>
    /// </summary>
    public interface iAK3
    {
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
        /// Segment Syntax Error Code
        /// </summary>
        [XmlElement]
        string SegmentSyntaxErrorCode { get; set; }
        /// <summary>
        /// XML of this object
        /// </summary>
        [XmlIgnore]
        string XML { get; }
    }
}
