/*
 * Carries one appointment record across the service boundary as a WCF data contract, and each
 * [Column] attribute pairs a property with a column name. It joins appointment fields with
 * provider, practice, person and cancellation details. It also carries two members with no column
 * name: the location and the array of cancel reasons. Because it implements IExtensibleDataObject,
 * members this contract does not declare are kept through a deserialize-then-serialize round trip.
 */
namespace GalraNo.PatientPortal.Contract.Appointments
{
    using System;
    using System.Runtime.Serialization;
    using GalraNo.iFX.Data.Entity;
    using GalraNo.PatientPortal.Contract.MasterData;

    [DataContract(Namespace = "http://www.galrano.com/PatientPortal")]
    public class EPMAppointment : IExtensibleDataObject
    {
        /// <summary>
        /// Holds members the serializer found but this class does not declare; it has no
        /// [DataMember], so it is not itself written as a contract member.
        /// </summary>
        public ExtensionDataObject ExtensionData { get; set; }

        [DataMember]
        [Column("prv_last_name")]
        public string ProviderLastName { get; set; }

        [DataMember]
        [Column("prv_first_name")]
        public string ProviderFirstName { get; set; }

        [DataMember]
        [Column("prv_middle_name")]
        public string ProviderMiddleName { get; set; }

        [DataMember]
        [Column("practice_name")]
        public string PracticeName { get; set; }

        /// <summary>
        /// Paired with apt_hist_id, while Id below is paired with apt_id, so these two Guids come
        /// from different columns and need not match.
        /// </summary>
        [DataMember]
        [Column("apt_hist_id")]
        public Guid AppointmentId { get; set; }

        [DataMember]
        [Column("apt_id")]
        public Guid Id { get; set; }

        [DataMember]
        [Column("nx_practice_id")]
        public Guid NXPracticeId { get; set; }

        [DataMember]
        [Column("nx_location_id")]
        public Guid NXLocationId { get; set; }

        [DataMember]
        [Column("provider_id")]
        public Guid ProviderId { get; set; }

        /// <summary>
        /// Nullable, so an absent date stays null, whereas the non-nullable timestamps below fall
        /// back to DateTime's default value instead.
        /// </summary>
        [DataMember]
        [Column("appointment_date")]
        public DateTime? AppointmentDate { get; set; }

        [DataMember]
        [Column("reason")]
        public string Reason { get; set; }

        [DataMember]
        [Column("subject")]
        public string Subject { get; set; }

        [DataMember]
        [Column("created_by")]
        public string CreatedBy { get; set; }

        [DataMember]
        [Column("create_timestamp")]
        public DateTime CreateTimestamp { get; set; }

        [DataMember]
        [Column("modified_by")]
        public string ModifiedBy { get; set; }

        [DataMember]
        [Column("modify_timestamp")]
        public DateTime ModifyTimestamp { get; set; }

        [DataMember]
        [Column("nx_patient_id")]
        public Guid NXPatientId { get; set; }

        [DataMember]
        [Column("notification_sent")]
        public string NotificationSent { get; set; }

        [DataMember]
        [Column("notfication_sent_tmestamp")]
        public DateTime? NotficationSentTimestamp { get; set; }

        [DataMember]
        [Column("status")]
        public string Status { get; set; }

        [DataMember]
        [Column("resched_ind")]
        public string RescheduleIndicator { get; set; }

        [DataMember]
        [Column("cancellation_ind")]
        public string CancellationIndicator { get; set; }

        [DataMember]
        [Column("cancel_reason_id")]
        public Guid CancelReasonId { get; set; }

        [DataMember]
        [Column("cancel_reason")]
        public string CancelReason { get; set; }

        [DataMember]
        [Column("event")]
        public string Event { get; set; }

        [DataMember]
        [Column("person_last_name")]
        public string PersonLastName { get; set; }

        [DataMember]
        [Column("person_first_name")]
        public string PersonFirstName { get; set; }

        [DataMember]
        [Column("person_middle_name")]
        public string PersonMiddleName { get; set; }

        /// <summary>
        /// The property name differs from its column, instruction; the content is raw bytes, which
        /// DataContractSerializer writes as base64.
        /// </summary>
        [DataMember]
        [Column("instruction")]
        public byte[] MessageFromPractice { get; set; }

        [DataMember]
        [Column("message")]
        public string Message { get; set; }

        /// <summary>
        /// Neither this nor CancelReasons has a [Column] attribute, so no column name is paired
        /// with them, yet both are still serialized as contract members.
        /// </summary>
        [DataMember]
        public GalraNo.PatientPortal.Contract.MasterData.Location LocationInfo { get; set; }


        [DataMember]
        public AppointmentCancelReasons[] CancelReasons {get; set;}
    }
}
