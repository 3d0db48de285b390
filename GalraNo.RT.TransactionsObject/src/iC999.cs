using System.Xml.Serialization;

namespace GalraNo.RT.TransactionsObject
{
    /// <summary>
    /// Composite Reference in Segment (used by CTX segment)
    /// </summary>
    public interface iC999
    {
        /// <summary>
        /// Data Element Reference Number
        /// </summary>
        [XmlElement]
        string DataElementReferenceNumber { get; set; }
        /// <summary>
        /// Data Element Reference Number
        /// </summary>
        [XmlElement]
        string DataElementReferenceNumber2 { get; set; }
        /// <summary>
        /// XML representation of the object
        /// </summary>
        [XmlIgnore]
        string XML { get; }
    }
}
