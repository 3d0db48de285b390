using System.Xml.Serialization;

namespace GalraNo.RT.TransactionsObject
{
    /// <summary>
    /// Chiropractic Service
    /// <para>To specify information relating to chiropractic services.</para>
    /// </summary>
    public interface iCR2
    {
        /// <summary>
        /// Count
        /// </summary>
        [XmlElement]
        string Count { get; set; }
        /// <summary>
        /// Quantity
        /// </summary>
        [XmlElement]
        string Quantity1 { get; set; }
        /// <summary>
        /// Subluxation Level Code
        /// </summary>
        [XmlElement]
        string SubluxationLevelCode1 { get; set; }
        /// <summary>
        /// Subluxation Level Code
        /// </summary>
        [XmlElement]
        string SubluxationLevelCode2 { get; set; }
        /// <summary>
        /// Unit Or Basis for Measurement Code
        /// </summary>
        [XmlElement]
        string UnitOrBasisForMeasurementCode { get; set; }
        /// <summary>
        /// Quantity
        /// </summary>
        [XmlElement]
        string Quantity2 { get; set; }
        /// <summary>
        /// Quantity
        /// </summary>
        [XmlElement]
        string Quantity3 { get; set; }
        /// <summary>
        /// Nature Of Condition Code
        /// </summary>
        [XmlElement]
        string NatureOfConditionCode { get; set; }
        /// <summary>
        /// Y/N Condition or Response Code
        /// </summary>
        [XmlElement]
        string YesNoConditionOrResponseCode1 { get; set; }
        /// <summary>
        /// Description
        /// </summary>
        [XmlElement]
        string Description1 { get; set; }
        /// <summary>
        /// Description
        /// </summary>
        [XmlElement]
        string Description2 { get; set; }
        /// <summary>
        /// Y/N Condition or Response Code
        /// </summary>
        [XmlElement]
        string YesNoConditionOrResponseCode2 { get; set; }
        /// <summary>
        /// XML representation of the object
        /// </summary>
        [XmlIgnore]
        string XML { get; }
    }
}
