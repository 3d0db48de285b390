using System.Xml.Serialization;

namespace GalraNo.RT.TransactionsObject
{
    /// <summary>
    /// Ambulance Transport Information
    /// <para>To specify transportation information.</para>
    /// </summary>
    public interface iCR1
    {
        /// <summary>
        /// Unit Or Basis for Measurement Code
        /// </summary>
        [XmlElement]
        string UnitOrBasisForMeasurementCode1 { get; set; }
        /// <summary>
        /// Weight
        /// </summary>
        [XmlElement]
        string Weight { get; set; }
        /// <summary>
        /// Ambulance Transport Code
        /// </summary>
        [XmlElement]
        string AmbulanceTransportCode { get; set; }
        /// <summary>
        /// Ambulance Transport Reason Code
        /// </summary>
        [XmlElement]
        string AmbulanceTransportReasonCode { get; set; }
        /// <summary>
        /// Unit Or Basis for Measurement Code
        /// </summary>
        [XmlElement]
        string UnitOrBasisForMeasurementCode2 { get; set; }
        /// <summary>
        /// Quantity
        /// </summary>
        [XmlElement]
        string Quantity { get; set; }
        /// <summary>
        /// Address Information
        /// </summary>
        [XmlElement]
        string AddressInformation1 { get; set; }
        /// <summary>
        /// Address Information
        /// </summary>
        [XmlElement]
        string AddressInformation2 { get; set; }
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
        /// XML representation of the object
        /// </summary>
        [XmlIgnore]
        string XML { get; }
    }
}
