using System.Xml.Serialization;

namespace GalraNo.RT.TransactionsObject
{
    /// <summary>
    /// Health-Related Information
    /// <para>To express information about the health status of a patient and other related data.</para>
    /// </summary>
    public interface iHLH
    {
        /// <summary>
        /// Health Related Code
        /// </summary>
        [XmlElement]
        string HealthRelatedCode { get; set; }
        /// <summary>
        /// Height
        /// </summary>
        [XmlElement]
        string Height { get; set; }
        /// <summary>
        /// Weight
        /// </summary>
        [XmlElement]
        string Weight { get; set; }
        /// <summary>
        /// Weight
        /// </summary>
        [XmlElement]
        string Weight2 { get; set; }
        /// <summary>
        /// Description
        /// </summary>
        [XmlElement]
        string Description { get; set; }
        /// <summary>
        /// Current Health Condition Code
        /// </summary> 
        [XmlElement]
        string CurrentHealthConditionCode { get; set; }
        /// <summary>
        /// Description
        /// </summary>
        [XmlElement]
        string Description2 { get; set; }
        /// <summary>
        /// XML of the object
        /// </summary>
        [XmlIgnore]
        string XML { get; }
    }
}
