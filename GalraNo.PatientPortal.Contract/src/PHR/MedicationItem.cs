using GalraNo.iFX.Data.Entity;
using System.Runtime.Serialization;

namespace GalraNo.PatientPortal.Contract.PHR
{
    /// <summary>
    /// PHR Medication Item Details
    /// </summary>
    [DataContract(Namespace = NgPpConstants.CONTRACT_NAMESPACE)]
    public sealed class MedicationItem : IExtensibleDataObject
    {
        #region -- Public Properties --
        /// <summary>
        /// Extension Data
        /// </summary>
        public ExtensionDataObject ExtensionData { get; set; }

        /// <summary>
        /// National Drug Code
        /// </summary>
        [DataMember]
        [Column("ndc_id")]
        public string NdcId { get; set; }

        /// <summary>
        /// Patients Medication Id
        /// </summary>
        [Column("uniq_id")]
        [DataMember]
        public string PatientMedicationId { get; set; }

        /// <summary>
        /// Prescribed Else where
        /// </summary>
        [DataMember]
        [Column("prescribed_else")]
        public string IsPrescribedElseWhere { get; set; }

        #endregion
    }
}
