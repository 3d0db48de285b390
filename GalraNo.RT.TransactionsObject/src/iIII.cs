using System.Collections.Generic;
using System.Xml.Serialization;

namespace GalraNo.RT.TransactionsObject
{
    /// <summary>
    /// Information Or Communication
    /// <para>To flag previously sent data.</para>
    /// </summary>
    public interface iIII
    {
        /// <summary>
        /// Code List Qualifier Code
        /// </summary>
        [XmlElement]
        string CodeListQualifierCode { get; set; }
        /// <summary>
        /// Industry Code
        /// </summary>
        [XmlElement]
        string IndustryCode { get; set; }
        /// <summary>
        /// Code Category
        /// </summary>
        [XmlElement]
        string CodeCategory { get; set; }
        /// <summary>
        /// Free-Form Message Text
        /// </summary>
        [XmlElement]
        string FreeFormMessageText { get; set; }
        /// <summary>
        /// Quantity
        /// </summary>
        [XmlElement]
        string Quantity { get; set; }
        /// <summary>
        /// Information Or Communication
        /// </summary>
        [XmlElement]
        C001 CompositeUnitOfMeasure { get; set; }
        /// <summary>
        /// Surface-Layer-Position-Code
        /// </summary>
        [XmlElement]
        string SurfaceLayerPositionCode1 { get; set; }
        /// <summary>
        /// Surface-Layer-Position-Code
        /// </summary>
        [XmlElement]
        string SurfaceLayerPositionCode2 { get; set; }
        /// <summary>
        /// Surface-Layer-Position-Code
        /// </summary>
        [XmlElement]
        string SurfaceLayerPositionCode3 { get; set; }
        /// <summary>
        /// XML of the object
        /// </summary>
        [XmlIgnore]
        string XML { get; }
    }
}
