using System;
using System.Xml.Serialization;

namespace GalraNo.RT.TransactionsObject
{
    /// <summary>
    /// Insurance line details commonly identified as dependents.(used by 834)
    /// </summary>
    public interface iIDC
    {
        /// <summary>
        /// Plan Coverage Description
        /// </summary>
        [XmlElement]
        string PlanCoverageDescription { get; set; }
        /// <summary>
        /// Type Code
        /// </summary>
        [XmlElement]
        string TypeCode { get; set; }
        /// <summary>
        /// Quantity
        /// </summary>
        [XmlElement]
        string Quantity { get; set; }
        /// <summary>
        /// Action Code
        /// </summary>
        [XmlElement]
        string ActionCode { get; set; }
        /// <summary>
        /// XML representation of this object
        /// </summary>
        [XmlIgnore]
        string XML { get; }
    }
}
