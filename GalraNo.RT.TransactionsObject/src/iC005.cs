using System.Xml.Serialization;
using GalraNo.RT.TransactionsObject;

namespace GalraNo.RT.TransactionsObject
{
    /// <summary>
    /// Composite Tooth Surface (used by III segment)
    /// </summary>
    public interface iC005
    {
        /// <summary>
        /// TOOTH SURFACE CODE
        /// </summary>
        [XmlElement]
        string ToothSurfaceCode { get; set; }
        /// <summary>
        /// TOOTH SURFACE CODE
        /// </summary>
        [XmlElement]
        string ToothSurfaceCode2 { get; set; }
        /// <summary>
        /// TOOTH SURFACE CODE
        /// </summary>
        [XmlElement]
        string ToothSurfaceCode3 { get; set; }
        /// <summary>
        /// TOOTH SURFACE CODE
        /// </summary>
        [XmlElement]
        string ToothSurfaceCode4 { get; set; }
        /// <summary>
        /// TOOTH SURFACE CODE
        /// </summary>
        [XmlElement]
        string ToothSurfaceCode5 { get; set; }
        /// <summary>
        /// XML of this object
        /// </summary>
        [XmlIgnore]
        string XML { get; }
    }
}
