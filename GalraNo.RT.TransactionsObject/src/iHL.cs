using System.Xml.Serialization;

namespace GalraNo.RT.TransactionsObject
{
    /// <summary>
    /// Hierarchical Level
    /// <para>To identify dependencies among and the content of hierarchically related groups of data segments.</para>
    /// </summary>
    public interface iHL
    {
        /// <summary>
        /// Hierarchical ID Number
        /// </summary>
        [XmlElement]
        string HierarchicalIdNumber { get; set; }
        /// <summary>
        /// Hierarchical Parent ID Number
        /// </summary>
        [XmlElement]
        string HierarchicalParentIdNumber { get; set; }
        /// <summary>
        /// Hierarchical Level Code
        /// </summary>
        [XmlElement]
        string HierarchicalLevelCode { get; set; }
        /// <summary>
        /// Hierarchical Child Code
        /// <para>0: No subordinate HL segment in this hierarchical structure.</para>
        /// <para>1: Additional subordinate HL data segment in this hierarchical structure.</para>
        /// </summary>
        [XmlElement]
        string HierarchicalChildCode { get; set; }
        /// <summary>
        /// XML of the object
        /// </summary>
        [XmlIgnore]
        string XML { get; }
    }
}
