/*
 * Describes one appointment as a WCF data contract, putting appointment, provider, patient,
 * practice and location fields into one flat object. Each property with Column is tied to a named
 * database column, and DataMember puts it on the wire under its property name. Properties without
 * Column, such as PatientName and CancelReasons, are serialized but bound to no column.
 */
using System;
using System.Runtime.Serialization;
using System.ServiceModel;
using GalraNo.iFX.Contract;
using GalraNo.iFX.Data;
using GalraNo.iFX.Data.Entity;


namespace GalraNo.PatientPortal.Contract.Appointments
{
    #region Data Contracts

    [DataContract(Namespace = "http://contracts.example/PatientPortal")]
    public class AppointmentDetails
    {
        #region Variable declarations

        /// <summary>
        /// Has no DataMember, and the class does not implement IExtensibleDataObject, so the data
        /// contract serializer neither writes nor fills this property.
        /// </summary>
        public ExtensionDataObject ExtensionData { get; set; }

        /// <summary>
        /// No DataMember here sets Order, so the serializer writes members in alphabetical order
        /// rather than in the order declared.
        /// </summary>
        [Column("apt_hist_id")]
        [DataMember()]
        public System.Guid AppointmentId { get; set; }

        [DataMember()]
        [Column("nx_location_id")]
        public System.Guid NXLocationId { get; set; }

        [DataMember()]
        [Column("nx_patient_id")]
        public System.Guid NXPatientId { get; set; }

        [DataMember()]
        [Column("provider_id")]
        public string ProviderId { get; set;}

        /// <summary>
        /// Nullable, so the contract can carry no date instead of DateTime.MinValue.
        /// </summary>
        [Column("appointment_date")]
        [DataMember()]
        public Nullable<DateTime> AppointmentDate { get; set; }

        [Column("notfication_sent_tmestamp")]
        [DataMember()]
        public Nullable<DateTime> NotificationTimeStamp { get; set; }

        [Column("request_reason")]
        [DataMember()]
        public string Reason { get; set; }

        [DataMember()]
        [Column("subject")]
        public string Subject { get; set; }

        [Column("notification_sent")]
        [DataMember()]
        public string NotificationSent { get; set; }

        [DataMember()]
        [Column("status")]
        public string Status { get; set; }


        /// <summary>
        /// Non-nullable bool, so it reads false whenever it was never set.
        /// </summary>
        [Column("resched_ind")]
        [DataMember()]
        public bool Rescheduled { get; set; }

        [DataMember()]
        [Column("cancellation_ind")]
        public bool Canceled { get; set; }

        /// <summary>
        /// Non-nullable Guid; when no reason is set it holds Guid.Empty, not null.
        /// </summary>
        [DataMember()]
        [Column("cancel_reason_id")]
        public Guid CancellationReasonId { get; set; }


        /// <summary>
        /// Provider name parts map to the unprefixed last_name, first_name and middle_name columns,
        /// while the patient name parts below use the person_ prefix.
        /// </summary>
        [DataMember()]
        [Column("last_name")]
        public string ProviderLastName { get; set; }

        [Column("first_name")]
        [DataMember()]
        public string ProviderFirstName { get; set; }

        [DataMember()]
        [Column("middle_name")]
        public string ProviderMiddleName { get; set; }


        [Column("person_last_name")]
        [DataMember()]
        public string PatientLastName { get; set; }

        [Column("person_first_name")]
        [DataMember()]
        public string PatientFirstName { get; set; }

        [DataMember()]
        [Column("person_middle_name")]
        public string PatientMiddleName { get; set; }

        /// <summary>
        /// Has no Column attribute, unlike the three patient name parts above, so it is serialized
        /// but bound to no column.
        /// </summary>
        [DataMember()]
        public string PatientName { get; set; }


        [DataMember()]
        [Column("nx_practice_id")]
        public Guid PracticeId { get; set; }

        [DataMember()]
        [Column("practice_name")]
        public String PracticeName { get; set; }

        [DataMember()]
        [Column("instruction")]
        public string MessageFromPractice { get; set; }


        [DataMember()]
        [Column("event")]
        public string EventDesc { get; set;}


        [Column("name")]
        [DataMember()]
        public string LocationName { get; set; }

        [DataMember()]
        [Column("address_line_1")]
        public string AddressLine1 { get; set; }

        [Column("address_line_2")]
        [DataMember()]
        public string AddressLine2 { get; set; }

        [DataMember()]
        [Column("city")]
        public string City { get; set; }

        [Column("county")]
        [DataMember()]
        public string County { get; set; }

        [Column("state")]
        [DataMember()]
        public string State { get; set; }

        [DataMember()]
        [Column("zip")]
        public string Zip { get; set; }

        [Column("phone")]
        [DataMember()]
        public string Phone { get; set; }

        [Column("message")]
        [DataMember()]
        public string Message { get; set; }

        /// <summary>
        /// Array with no Column attribute; it stays null unless set, so readers should handle a
        /// missing list.
        /// </summary>
        [DataMember()]
        public AppointmentCancelReasons[] CancelReasons { get; set; }
        #endregion
    }
    #endregion
}
