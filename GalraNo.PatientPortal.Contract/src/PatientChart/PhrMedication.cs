using System;
using System.Runtime.Serialization;
using GalraNo.iFX.Data.Entity;



namespace GalraNo.PatientPortal.Contract.PatientChart
{
    /// <summary>
    /// Model for the phr medication.
    /// </summary>
    [DataContract(Namespace = "http://www.galrano.com/PatientPortal")]
    public class PhrMedication : IExtensibleDataObject
    {
        #region Columns

        /// <summary>
        /// Gets or sets the extension data.
        /// </summary>
        /// <value>The extension data.</value>
        public ExtensionDataObject ExtensionData { get; set; }

        /// <summary>
        /// Gets or sets the request id.
        /// </summary>
        /// <value>The request id.</value>
        [DataMember]
        [Column("request_id")]
        public Guid RequestId { get; set; }

        /// <summary>
        /// Gets or sets the person id.
        /// </summary>
        /// <value>The person id.</value>
        [DataMember]
        [Column("person_id")]
        public Guid PersonId { get; set; }

        /// <summary>
        /// Gets or sets the practice id.
        /// </summary>
        /// <value>The practice id.</value>
        [DataMember]
        [Column("practice_id")]
        public Guid PracticeId { get; set; }

        /// <summary>
        /// Gets or sets the visit ref id.
        /// </summary>
        /// <value>The visit ref id.</value>
        [DataMember]
        [Column("visit_ref_id")]
        public Guid VisitRefId { get; set; }

        /// <summary>
        /// Gets or sets the medication id.
        /// </summary>
        /// <value>The medication id.</value>
        [DataMember]
        [Column("medication_id")]
        public Guid MedicationId { get; set; }

        /// <summary>
        /// Gets or sets the medication name.
        /// </summary>
        /// <value>The medication name.</value>
        [DataMember]
        [Column("medication")]
        public string MedicationName { get; set; }

        /// <summary>
        /// Gets or sets the first name of the prescribed by.
        /// </summary>
        /// <value>The first name of the prescribed by.</value>
        [DataMember]
        [Column("prescribed_by_first_name")]
        public string PrescribedByFirstName { get; set; }

        /// <summary>
        /// Gets or sets the last name of the prescribed by.
        /// </summary>
        /// <value>The last name of the prescribed by.</value>
        [DataMember]
        [Column("prescribed_by_last_name")]
        public string PrescribedByLastName { get; set; }

        /// <summary>
        /// Gets or sets the dosage low.
        /// </summary>
        /// <value>The dosage low.</value>
        [DataMember]
        [Column("dosage_low")]
        public string DosageLow { get; set; }

        /// <summary>
        /// Gets or sets the dosage low unit.
        /// </summary>
        /// <value>The dosage low unit.</value>
        [DataMember]
        [Column("dosage_low_unit")]
        public string DosageLowUnit { get; set; }

        /// <summary>
        /// Gets or sets the dosage high.
        /// </summary>
        /// <value>The dosage high.</value>
        [DataMember]
        [Column("dosage_high")]
        public string DosageHigh { get; set; }

        /// <summary>
        /// Gets or sets the dosage high unit.
        /// </summary>
        /// <value>The dosage high unit.</value>
        [DataMember]
        [Column("dosage_high_unit")]
        public string DosageHighUnit { get; set; }

        /// <summary>
        /// Gets or sets the effective date low.
        /// </summary>
        /// <value>The effective date low.</value>
        [DataMember]
        [Column("effective_date_low")]
        public DateTime EffectiveDateLow { get; set; }

        /// <summary>
        /// Gets or sets the effective date high.
        /// </summary>
        /// <value>The effective date high.</value>
        [DataMember]
        [Column("effective_date_high")]
        public DateTime EffectiveDateHigh { get; set; }

        /// <summary>
        /// Gets or sets the instructions.
        /// </summary>
        /// <value>The instructions.</value>
        [DataMember]
        [Column("instruction")]
        public string Instructions { get; set; }

        /// <summary>
        /// Gets or sets the status.
        /// </summary>
        /// <value>The status.</value>
        [DataMember]
        [Column("status")]
        public string Status { get; set; }

        #endregion
    }
}
