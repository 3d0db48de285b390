namespace GalraNo.PatientPortal.Contract.Communication
{
    using GalraNo.PatientPortal.Contract.Appointments;

    using System;
    using System.Runtime.Serialization;

    using GalraNo.iFX.Data.Entity;

    /// <summary>
    /// Inbox data conatct
    /// </summary>
    [DataContract(Namespace = Contracts.NameSpace)]
    public sealed class Inbox : IExtensibleDataObject
    {
        /// <summary>
        /// gets and sets the ExtensionDataObject
        /// </summary>
        public ExtensionDataObject ExtensionData { get; set; }

        /// <summary>
        /// Communication ID
        /// </summary>
        [DataMember]
        [Column("row_id")]
        public Guid CommunicationId { get; set; }

        /// <summary>
        /// PracticeId
        /// </summary>
        [DataMember]
        [Column("nx_practice_id")]
        public Guid PracticeId { get; set; }

        /// <summary>
        /// Parent id
        /// </summary>
        [DataMember]
        [Column("parent_id")]
        public Guid ParentId { get; set; }

        /// <summary>
        /// Practice Name
        /// </summary>
        [DataMember]
        [Column("practice_name")]
        public string PracticeName { get; set; }

        /// <summary>
        /// Sender ID
        /// </summary>
        [DataMember]
        [Column("sender_id")]
        public string SenderId { get; set; }

        /// <summary>
        /// Sender Name
        /// </summary>
        [DataMember]
        [Column("sender_name")]
        public string SenderName { get; set; }

        /// <summary>
        /// Recipient ID
        /// </summary>
        [DataMember]
        [Column("person_id")]
        public Guid RecipientId { get; set; }

        /// <summary>
        /// Message Recipient MPI
        /// </summary>
        [DataMember]
        [Column("mpi_id")]
        public string MpiId { get; set; }

        /// <summary>
        /// Recipient Name
        /// </summary>
        [DataMember]
        [Column("to_name")]
        public string RecipientName { get; set; }

        /// <summary>
        /// Inbox Item Subject
        /// </summary>
        [DataMember]
        [Column("name")]
        public string Subject { get; set; }

        /// <summary>
        /// Inbox Item Body
        /// </summary>
        [DataMember]
        [Column("body")]
        public string Body { get; set; }

        /// <summary>
        /// High Priority Flag
        /// </summary>
        [Column("priority_flag")]
        [DataMember]
        public string HighPriority { get; set; }

        /// <summary>
        /// Sent Date
        /// </summary>
        [DataMember]
        [Column("sent_when")]
        public DateTime? SentWhen { get; set; }

        /// <summary>
        /// Read Date
        /// </summary>
        [DataMember]
        [Column("read_when")]
        public DateTime? ReadWhen { get; set; }

        /// <summary>
        /// Has the message been read
        /// </summary>
        [DataMember]
        public bool HasBeenRead { get; set; }

        /// <summary>
        /// Communication Type
        /// </summary>
        [Column("item_type")]
        [DataMember]
        public CommunicationType CommType { get; set; }

        /// <summary>
        /// Attachment count
        /// </summary>
        [Column("attachment_count")]
        [DataMember]
        public int AttachmentCount { get; set; }

        /// <summary>
        /// Appointment Status Id only for comm type of Appointment Request
        /// </summary>
        [DataMember]
        [Column("appt_status_id")]
        public AppointmentStatuses AppointmentStatusId { get; set; }

        /// <summary>
        /// EPM Appointment Id
        /// </summary>
        [DataMember]
        [Column("epm_appt_id")]
        public Guid EPMAppointmentId { get; set; }

        /// <summary>
        /// Is valid EPM Appointment.
        /// </summary>
        [DataMember]
        [Column("is_epm_appt")]
        public bool IsValidEPMAppointment { get; set; }
    }
}
