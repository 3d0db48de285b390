/*
 * Carries one outgoing message over the service contract, pairing sender, recipient, subject,
 * body, priority and timing with its practice. Most properties map to a named column through
 * Column and go on the wire under their property name. The class is sealed and implements
 * IExtensibleDataObject, so members unknown to this version are kept in ExtensionData and written
 * back on reserialization.
 */
using System;
using System.Runtime.Serialization;
using GalraNo.iFX.Data.Entity;

namespace GalraNo.PatientPortal.Contract.Communication
{
    #region Data Contracts

    [DataContract(Namespace = "http://contracts.example/PatientPortal")]
    public sealed class Outbox : IExtensibleDataObject
    {
        #region Variable declarations

        public ExtensionDataObject ExtensionData { get; set; }

        [DataMember()]
        [Column("row_id")]
        public Guid CommunicationId { get; set; }

        [DataMember()]
        [Column("nx_practice_id")]
        public Guid PracticeId { get; set; }

        /// <summary>
        /// Non-nullable Guid, so an item with no parent holds Guid.Empty.
        /// </summary>
        [DataMember()]
        [Column("parent_id")]
        public Guid ParentId { get; set; }

        [DataMember()]
        [Column("practice_name")]
        public string PracticeName { get; set; }


        [DataMember()]
        [Column("sender_name")]
        public string SenderName { get; set; }

        [DataMember()]
        [Column("proxy_id")]
        public Guid ProxyId { get; set; }

        [DataMember()]
        [Column("mpi_id")]
        public String MpiId { get; set; }


        [DataMember()]
        [Column("person_id")]
        public Guid RecipientId { get; set; }

        [DataMember()]
        [Column("to_name")]
        public string RecipientName { get; set; }

        /// <summary>
        /// Subject is read from the column called name.
        /// </summary>
        [DataMember()]
        [Column("name")]
        public string Subject { get; set; }

        [DataMember()]
        [Column("body")]
        public string Body { get; set; }

        [DataMember()]
        [Column("requested_priority")]
        public int RequestedPriority { get; set; }

        /// <summary>
        /// Priority appears twice, as an int requested value and a separate string flag, and
        /// nothing in this class keeps them in step.
        /// </summary>
        [DataMember()]
        [Column("priority_flag")]
        public string HighPriority { get; set; }


        [DataMember()]
        [Column("sent_when")]
        public Nullable<DateTime> SentWhen { get; set; }

        [DataMember()]
        [Column("read_when")]
        public Nullable<DateTime> ReadWhen { get; set; }

        /// <summary>
        /// Has no Column, and nothing in this class derives it from ReadWhen.
        /// </summary>
        [DataMember()]
        public bool HasBeenRead { get; set; }

        [DataMember()]
        [Column("item_type")]
        public CommunicationType CommType { get; set; }

        [DataMember()]
        [Column("item_status")]
        public MessageDataItemStatus ItemStatus { get; set; }

        #endregion
    }
    #endregion
}
