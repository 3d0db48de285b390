using System.Xml.Serialization;

namespace GalraNo.RT.TransactionsObject
{
    /// <summary>
    /// Health Care Services Delivery (used by HSD of 837 segment)
    /// </summary>
    public interface iHSD
    {
        /// <summary>
        /// Quantity Qualifier
        /// </summary>
        [XmlElement]
        string QuantityQualifier { get; set; }
        /// <summary>
        /// Quantity
        /// </summary>
        [XmlElement]
        string Quantity { get; set; }
        /// <summary>
        /// Unit or Basis for Measurement Code
        /// </summary>
        [XmlElement]
        string UnitOrBasisForMeasurementCode { get; set; }
        /// <summary>
        /// Sample Selection Modulus
        /// </summary>
        [XmlElement]
        string SampleSelectionModulus { get; set; }
        /// <summary>
        /// Time Period Qualifier
        /// </summary>
        [XmlElement]
        string TimePeriodQualifier { get; set; }
        /// <summary>
        /// Number of Periods
        /// </summary>
        [XmlElement]
        string NumberOfPeriods { get; set; }
        /// <summary>
        /// Ship/Delivery or Calendar Pattern Code
        /// </summary>
        [XmlElement]
        string ShipDeliveryOrCalendarPatternCode { get; set; }
        /// <summary>
        /// Ship/Delivery Pattern Time Code
        /// </summary>
        [XmlElement]
        string ShipDeliveryPatternTimeCode { get; set; }
        /// <summary>
        /// XML of the object
        /// </summary>
        [XmlIgnore]
        string XML { get;}
    }
}
