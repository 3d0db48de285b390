using System.Xml.Serialization;
using GalraNo.RT.TransactionsObject;

namespace GalraNo.RT.TransactionsObject
{
    /// <summary>
    /// Composite Medical Procedure Identifier (Used by EB and EQ segments)
    /// </summary>
    public interface iC003
    {
        /// <summary>
        /// Product/Service ID Qualifier (required)
        /// </summary>
        [XmlElement]
        string ProductServiceIdQualifier { get; set; }
        /// <summary>
        /// Procedure Code
        /// </summary>
        [XmlElement]
        string ProductServiceId { get; set; }
        /// <summary>
        /// Procedure Modifier
        /// </summary>
        [XmlElement]
        string ProcedureModifier1 { get; set; }
        /// <summary>
        /// Procedure Modifier
        /// </summary>
        [XmlElement]
        string ProcedureModifier2 { get; set; }
        /// <summary>
        /// Procedure Modifier
        /// </summary>
        [XmlElement]
        string ProcedureModifier3 { get; set; }
        /// <summary>
        /// Procedure Modifier
        /// </summary>
        [XmlElement]
        string ProcedureModifier4 { get; set; }
        /// <summary>
        /// Description
        /// </summary>
        [XmlElement]
        string Description { get; set; }
        /// <summary>
        /// Product/Service ID
        /// </summary>
        [XmlElement]
        string ProductServiceId2 { get; set; }
        /// <summary>
        /// XML representation of this object
        /// </summary>
        [XmlIgnore]
        string XML { get; }
    }
}
