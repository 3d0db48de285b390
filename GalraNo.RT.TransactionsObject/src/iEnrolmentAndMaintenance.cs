using System.Xml.Serialization;


namespace GalraNo.RT.TransactionsObject
{
    /// <summary>
    ///  Represents an x12 834 object, which is used to enroll spouse and subscribers into insurance plans.
    /// </summary>
    public interface iEnrolmentAndMaintenance
    {
        /// <summary>
        /// Transactions Set Header
        /// </summary>
        [XmlElement]
        ST ST { get; set; }

        /// <summary>
        /// Beginning Of Hierarchical Transaction Segment
        /// </summary>
        [XmlElement]
        BGN BGN { get; set; }

        /// <summary>
        /// Transaction Set Policy Number Segment
        /// </summary>
        [XmlElement]
        REF REF { get; set; }

        /// <summary>
        /// Date or Time Period
        /// </summary>
        [XmlElement]
        X12Collection<DTP> DTP { get; set; }

        /// <summary>
        /// Insurer Name
        /// </summary>
        [XmlElement]
        LOOP_834_1000A Loop_1000A { get; set; }

        /// <summary>
        /// Respondent Name Loop component
        /// </summary>
        [XmlElement]
        LOOP_834_1000B Loop_1000B { get; set; }

        /// <summary>
        /// Insurance Line Level
        /// </summary>
        [XmlElement]
        X12Collection<LOOP_834_2000> Loop_834_2000 { get; set; }

        /// <summary>
        /// Agent Name Level (Spouse)
        /// </summary>
        [XmlElement]
        X12Collection<LOOP_834_1000C> Loop_1000C { get; set; }

        /// <summary>
        /// Xml of the object
        /// </summary>
        [XmlIgnore]
        string XML { get; }
    }
}
