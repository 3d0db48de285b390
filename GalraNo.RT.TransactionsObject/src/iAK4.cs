using System.Xml.Serialization;

namespace GalraNo.RT.TransactionsObject
{
    /// <summary>
    /// Data element note (C030 reject message code)
    /// <para>To report errors against an individual data element or a component of a composite data element.</para>
    /// <list type="bullet">
    /// <item><para>Element 725 - If an element is in error, then the position number of the data element; if a component is in error, then the position number of the component.</para></item>
    /// <item><para>Element 722 - Number of the data element (as opposed to the entire segment) in error, if a specific element is involved.</para></item>
    /// </list>
    /// </summary>
    public interface iAK4
    {
        /// <summary>
        /// Position in Segment (C030)
        /// </summary>
        [XmlElement]
        C030 PositionInSegment { get; set; }
        /// <summary>
        /// Data Element Reference Number
        /// </summary>
        [XmlElement]
        string DataElementReferenceNumber { get; set; }
        /// <summary>
        /// Data Element Syntax Error Code
        /// </summary>
        [XmlElement]
        string DataElementSyntaxErrorCode { get; set; }
        /// <summary>
        /// Copy of Bad Data Element
        /// </summary>
        [XmlElement]
        string CopyOfBadDataElement { get; set; }
        /// <summary>
        /// XML of this object
        /// </summary>
        [XmlIgnore]
        string XML { get; }
    }
}
