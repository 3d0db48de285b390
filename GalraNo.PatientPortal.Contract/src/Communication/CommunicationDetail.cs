/*
 * Represents one portal message as a data contract: its sender, recipient, timing, notification
 * flags, body and attachments. Most properties also carry a Column attribute that names a database
 * column. The DataMember and Column attributes are independent, so renaming a property changes its
 * wire name but not its column, and editing a Column string changes only the mapping. Unknown
 * incoming elements are kept in ExtensionData.
 */
using System;
using System.Runtime.Serialization;

namespace GalraNo.PatientPortal.Contract.Communication
{
    [DataContract(Namespace = "http://www.galrano.example/PatientPortal")]
    public class CommunicationDetail : IExtensibleDataObject
    {
        #region IExtensibleDataObject Members

        /// <summary>
        /// The serializer fills this with unmatched elements and writes them back on the next
        /// serialization.
        /// </summary>
        private ExtensionDataObject _extensionDataObject;

        public ExtensionDataObject ExtensionData
        {
            get
            {
                return _extensionDataObject;
            }
            set
            {
                _extensionDataObject = value;
            }
        }
        #endregion

        #region Public Properties

        /// <summary>
        /// Guid members are not nullable, so an absent value arrives as Guid.Empty rather than
        /// null; ParentId, NXPracticeId and OnlineProfileId behave the same way.
        /// </summary>
        [DataMember]
        [GalraNo.iFX.Data.Entity.Column("comm_id")]
        public Guid CommunicationId { get; set; }

        [DataMember]
        [GalraNo.iFX.Data.Entity.Column("parent_id")]
        public Guid ParentId { get; set; }

        [DataMember]
        [GalraNo.iFX.Data.Entity.Column("practice_id")]
        public string PracticeId { get; set; }

        [DataMember]
        [GalraNo.iFX.Data.Entity.Column("nx_practice_id")]
        public Guid NXPracticeId { get; set; }

        [DataMember]
        [GalraNo.iFX.Data.Entity.Column("sender_id")]
        public string SenderId { get; set; }

        [DataMember]
        [GalraNo.iFX.Data.Entity.Column("sender_name")]
        public string SenderName { get; set; }

        [DataMember]
        [GalraNo.iFX.Data.Entity.Column("sender_type")]
        public int SenderType { get; set; }

        /// <summary>
        /// SentWhen is not nullable, so it defaults to DateTime.MinValue when never set.
        /// </summary>
        [DataMember]
        [GalraNo.iFX.Data.Entity.Column("sent_when")]
        public DateTime SentWhen { get; set; }

        /// <summary>
        /// Unlike SentWhen, this and RepliedWhen are nullable and can stay null.
        /// </summary>
        [DataMember]
        [GalraNo.iFX.Data.Entity.Column("received_when")]
        public DateTime? ReceivedWhen { get; set; }

        [DataMember]
        [GalraNo.iFX.Data.Entity.Column("replied_when")]
        public DateTime? RepliedWhen { get; set; }

        /// <summary>
        /// This flag, ReadReceipt, NoreplyInd and the unread notification flags are plain strings,
        /// so the contract enforces no set of allowed values.
        /// </summary>
        [DataMember]
        [GalraNo.iFX.Data.Entity.Column("priority_flag")]
        public string PriorityFlag { get; set; }

        [DataMember]
        [GalraNo.iFX.Data.Entity.Column("source")]
        public string Source { get; set; }

        [DataMember]
        [GalraNo.iFX.Data.Entity.Column("subject")]
        public string Subject { get; set; }

        [DataMember]
        [GalraNo.iFX.Data.Entity.Column("body")]
        public string Body { get; set; }

        [DataMember]
        [GalraNo.iFX.Data.Entity.Column("read_receipt")]
        public string ReadReceipt { get; set; }

        [DataMember]
        [GalraNo.iFX.Data.Entity.Column("encounter_id")]
        public string EncounterId { get; set; }

        [DataMember]
        [GalraNo.iFX.Data.Entity.Column("completed_status")]
        public bool IsCompleted { get; set; }

        [DataMember]
        [GalraNo.iFX.Data.Entity.Column("proxy_id")]
        public string ProxyId { get; set; }

        [DataMember]
        [GalraNo.iFX.Data.Entity.Column("unread_notify_flag")]
        public string UnreadNotifyFlag { get; set; }

        [DataMember]
        [GalraNo.iFX.Data.Entity.Column("unread_sent_notif_flag")]
        public string UnreadSentNotifFlag { get; set; }

        /// <summary>
        /// Nullable, so an unset interval is null rather than zero.
        /// </summary>
        [DataMember]
        [GalraNo.iFX.Data.Entity.Column("unread_notif_interval")]
        public int? UnreadNotifInterval { get; set; }

        [DataMember]
        [GalraNo.iFX.Data.Entity.Column("delivery_date")]
        public DateTime? DeliveryDate { get; set; }

        [DataMember]
        [GalraNo.iFX.Data.Entity.Column("online_profile_id")]
        public Guid OnlineProfileId { get; set; }

        [DataMember]
        [GalraNo.iFX.Data.Entity.Column("online_profile_name")]
        public string OnlineProfileName { get; set; }

        [DataMember]
        [GalraNo.iFX.Data.Entity.Column("noreply_ind")]
        public string NoreplyInd { get; set; }

        [DataMember]
        [GalraNo.iFX.Data.Entity.Column("recipient_id")]
        public string RecipientId { get; set; }

        [DataMember]
        [GalraNo.iFX.Data.Entity.Column("recipient_type")]
        public int RecipientType { get; set; }

        /// <summary>
        /// The column here is named plain name, not recipient_name, and the mapping relies on that
        /// spelling.
        /// </summary>
        [DataMember]
        [GalraNo.iFX.Data.Entity.Column("name")]
        public string RecipientName { get; set; }

        /// <summary>
        /// Has no Column attribute, so attachments travel only in the serialized message and are
        /// not tied to a column.
        /// </summary>
        [DataMember]
        public Attachment[] Attachments { get; set; }
        #endregion


    }
}
