using System;
using System.Xml.Serialization;

namespace GalraNo.RT.TransactionsObject
{
    /// <summary>
    /// Subscriber Eligibility or Benefit Inquiry Information (used by 270 transaction)
    /// </summary>
    public interface iEQ
    {
        /// <summary>
        /// Service Type Code
        /// </summary>
        [XmlElement]
        string ServiceTypeCode { get; set; }
        /// <summary>
        /// Composite Medical Procedure Identifier (C003)
        /// </summary>
        [XmlElement]
        C003 CompositeMedicalProcedureIdentifier { get; set; }
        /// <summary>
        /// Diagnosis Code Pointer
        /// </summary>
        [XmlElement]
        C004 CompositeDiagnosisCodePointer { get; set; }
        /// <summary>
        /// Coverage Level Code
        /// </summary>
        [XmlElement]
        string CoverageLevelCode { get; set; }
        /// <summary>
        /// Insurance Type Code
        /// </summary>
        [XmlElement]
        string InsuranceTypeCode { get; set; }
        /// <summary>
        /// XML representation of this object
        /// </summary>
        [XmlIgnore]
        string XML { get; }

    }
}
