using System.Xml.Serialization;

namespace GalraNo.RT.TransactionsObject
{
    /// <summary>
    /// Composite Position in Segment (Used by AK4 and CTX segments)
    /// </summary>
    public interface iC030
    {
        /// <summary>
        /// Data Element Position in Segment
        /// </summary>
        [XmlElement]
        string ElementPositionInSegment { get; set; }
        /// <summary>
        /// Component Data Element Position In Composite
        /// </summary>
        [XmlElement]
        string ComponentDataElementPositionInComposite { get; set; }
        /// <summary>
        /// Repeating Data Element Position
        /// </summary>
        [XmlElement]
        string RepeatingDataElementPosition { get; set; }
        /// <summary>
        /// XML representation of the object
        /// </summary>
        [XmlIgnore]
        string XML { get; }
    }
}
