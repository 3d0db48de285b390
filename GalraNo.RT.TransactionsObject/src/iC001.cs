using System.Xml.Serialization;

namespace GalraNo.RT.TransactionsObject
{
    /// <summary>
    /// Composite Unit Of Measure (used by III segment)
    /// </summary>
    public interface iC001
    {
        /// <summary>
        /// Unit or Basis for Measurement Code 1
        /// </summary>
        [XmlElement]
        string UnitOrBasisForMeasurementCode1 { get; set; }
        /// <summary>
        /// Exponent 1
        /// </summary>
        [XmlElement]
        string Exponent1 { get; set; }
        /// <summary>
        /// Multiplier 1
        /// </summary>
        [XmlElement]
        string Multiplier1 { get; set; }
        /// <summary>
        /// Unit or Basis for Measurement Code 2
        /// </summary>
        [XmlElement]
        string UnitOrBasisForMeasurementCode2 { get; set; }
        /// <summary>
        /// Exponent 2
        /// </summary>
        [XmlElement]
        string Exponent2 { get; set; }
        /// <summary>
        /// Multiplier 2
        /// </summary>
        [XmlElement]
        string Multiplier2 { get; set; }
        /// <summary>
        /// Unit or Basis for Measurement Code 3
        /// </summary>
        [XmlElement]
        string UnitOrBasisForMeasurementCode3 { get; set; }
        /// <summary>
        /// Exponent 3
        /// </summary>
        [XmlElement]
        string Exponent3 { get; set; }
        /// <summary>
        /// Multiplier 3
        /// </summary>
        [XmlElement]
        string Multiplier3 { get; set; }
        /// <summary>
        /// Unit or Basis for Measurement Code 4
        /// </summary>
        [XmlElement]
        string UnitOrBasisForMeasurementCode4 { get; set; }
        /// <summary>
        /// Exponent 4
        /// </summary>
        [XmlElement]
        string Exponent4 { get; set; }
        /// <summary>
        /// Multiplier 4
        /// </summary>
        [XmlElement]
        string Multiplier4 { get; set; }
        /// <summary>
        /// Unit or Basis for Measurement Code 5
        /// </summary>
        [XmlElement]
        string UnitOrBasisForMeasurementCode5 { get; set; }
        /// <summary>
        /// Exponent 5
        /// </summary>
        [XmlElement]
        string Exponent5 { get; set; }
        /// <summary>
        /// Multiplier 5
        /// </summary>
        [XmlElement]
        string Multiplier5 { get; set; }
        /// <summary>
        /// XML of this object
        /// </summary>
        [XmlIgnore]
        string XML { get; }
    }
}
