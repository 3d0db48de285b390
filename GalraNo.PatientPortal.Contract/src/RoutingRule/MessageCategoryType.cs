namespace GalraNo.PatientPortal.Contract.RoutingRule
{
    using System.Runtime.Serialization;

    /// <summary>
    /// Message category type
    /// </summary>
    [DataContract(Namespace = "http://www.vendor.example/PatientPortal")]
    public enum MessageCategoryType
    {
        /// <summary>
        /// Communications category
        /// </summary>
        [EnumMember]
        Communications = 1,

        /// <summary>
        /// Hospital Appointment categroy
        /// </summary>
        [EnumMember]
        ChsReferrals = 2,

        /// <summary>
        /// Medication renewals request categroy
        /// </summary>
        [EnumMember]
        MedicationRenewals = 3,

        /// <summary>
        /// Appointment request categroy
        /// </summary>
        [EnumMember]
        Appointments = 4,

        /// <summary>
        /// Online form submission category
        /// </summary>
        [EnumMember]
        OnlineForms = 5,

        /// <summary>
        /// Self enrollment category
        /// </summary>
        [EnumMember]
        InstantMedicalHistory = 6,

        /// <summary>
        /// Appointment Cancellation Category
        /// </summary>
        [EnumMember]
        AppointmentCancelation = 7
    }
}
