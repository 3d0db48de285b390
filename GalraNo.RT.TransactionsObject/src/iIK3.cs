using System.Xml.Serialization;

namespace GalraNo.RT.TransactionsObject
{
    /// <summary>
    /// Implementation data element note (Used by 999 Implementation acknowledgment transaction)
    /// <para>To report errors in a data segment or identify missing or unrecognized data segments.</para>
    /// <para>This segment identifies the data segment in error and it may span two lines.</para>
    /// </summary>
    public interface iIK3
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
        /// Implementation Segment Syntax Error Code
        /// </summary>
        [XmlElement]
        string ImplementationSegmentSyntaxErrorCode { get; set; }
        /// <summary>
        /// XML of this object
        /// </summary>
        [XmlIgnore]
        string XML { get; }
    }
}
