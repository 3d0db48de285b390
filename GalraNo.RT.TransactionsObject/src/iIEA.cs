using System.Xml.Serialization;

namespace GalraNo.RT.TransactionsObject
{
    /// <summary>
    /// Interchange Control Trailer (Used by ISA segment)
    /// </summary>
    public interface iIEA
    {
        /// <summary>
        /// Number of Included Functional Groups
        /// </summary>
        [XmlElement]
        string NumberOfIncludedFunctionalGroups { get; set; }
        /// <summary>
        /// Interchange Control Number
        /// </summary>
        [XmlElement]
        string InterchangeControlNumber { get; set; }
        /// <summary>
        /// XML of this object
        /// </summary>
        [XmlIgnore]
        string XML { get; }
    }
}
