using System.Xml.Serialization;

namespace GalraNo.RT.TransactionsObject
{
    /// <summary>
    /// Composite Context Identification
    /// </summary>
    public interface iC998
    {
        /// <summary>
        /// Context Name
        /// </summary>
        [XmlElement]
        string ContextName { get; set; }
        /// <summary>
        /// Context Reference
        /// </summary>
        [XmlElement]
        string ContextReference { get; set; }
        /// <summary>
        /// XML representation of the object
        /// </summary>
        [XmlIgnore]
        string XML { get; }
    }
}
