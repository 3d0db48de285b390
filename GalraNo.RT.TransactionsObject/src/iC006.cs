using System.Xml.Serialization;

namespace GalraNo.RT.TransactionsObject
{
    /// <summary>
    /// Composite Oral Cavity Designation (used by III segment)
    /// </summary>
    public interface iC006
    {
        /// <summary>
        /// Oral Cavity Designation Code
        /// </summary>
        [XmlElement]
        string OralCavityDesignationCode { get; set; }
        /// <summary>
        /// Oral Cavity Designation Code
        /// </summary>
        [XmlElement]
        string OralCavityDesignationCode2 { get; set; }
        /// <summary>
        /// Oral Cavity Designation Code
        /// </summary>
        [XmlElement]
        string OralCavityDesignationCode3 { get; set; }
        /// <summary>
        /// Oral Cavity Designation Code
        /// </summary>
        [XmlElement]
        string OralCavityDesignationCode4 { get; set; }
        /// <summary>
        /// Oral Cavity Designation Code
        /// </summary>
        [XmlElement]
        string OralCavityDesignationCode5 { get; set; }
        /// <summary>
        /// XML of this object
        /// </summary>
        [XmlIgnore]
        string XML { get; }
    }
}
