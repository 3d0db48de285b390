using System.Xml.Serialization;

namespace GalraNo.RT.TransactionsObject
{
    /// <summary>
    /// Composite Provider Specialty Information (used by REF segment)
    /// </summary>
    public interface iC035
    {
        /// <summary>
        /// Provider Specialty Code
        /// </summary>
        [XmlElement]
        string ProviderSpecialtyCode { get; set; }
        /// <summary>
        /// Agency Qualifier Code
        /// </summary>
        [XmlElement]
        string AgencyQualifierCode { get; set; }
        /// <summary>
        /// Y/N Condition Or Response Code
        /// </summary>
        [XmlElement]
        string YesNoConditionOrResponseCode { get; set; }
        /// <summary>
        /// XML representation of this object
        /// </summary>
        [XmlIgnore]
        string XML { get; }
    }
}
