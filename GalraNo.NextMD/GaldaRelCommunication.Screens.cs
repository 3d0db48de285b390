using System;
using System.Collections.Generic;
using System.Data;
using System.Web;
using GalraNo.Data;
using GalraNo.GaldaRel.Guardian;
using GalraNo.GaldaRel.Practice;
using GalraNo.NextMD.Data;

namespace GalraNo.GaldaRel.Communications
{
    // What the portal's message screens read and set on a message besides (table nx_communication).
    public partial class GaldaRelCommunication
    {
        public string SenderDisplayName { get; set; }
        public string RecipientName { get; set; }
        public string OnlineProfileId { get; set; }
        public string OnlineProfileName { get; set; }
        public string ParentId { get; set; }
        public string ProxyId { get; set; }
        public string EncounterId { get; set; }
        public string Source { get; set; }
        public bool Completed { get; set; }
        public bool NoReplyFlag { get; set; }
        public bool ReadReceiptRequested { get; set; }
        public bool UnreadNotificationRequested { get; set; }
        public int UnreadNotificationInterval { get; set; }
        public bool SenderDeleteFlag { get; set; }
        public DateTime? ReadWhen { get; set; }
        public DateTime? RepliedWhen { get; set; }

        public bool HasBeenRead
        {
            get { return ReadWhen.HasValue || IsRead; }
        }

        /// <summary>A message waiting to be sent at its delivery date.</summary>
        public bool IsScheduledMessage
        {
            get { return DeliveryDate.HasValue && !SentWhen.HasValue; }
        }

        private GaldaRelCommunication m_Parent;
        private bool m_ParentLoaded;

        /// <summary>The message this one answers (read on first use); null for a first message.</summary>
        public GaldaRelCommunication Parent
        {
            get
            {
                if (!m_ParentLoaded)
                {
                    m_ParentLoaded = true;
                    if (!string.IsNullOrEmpty(ParentId))
                        using (ClientDatabaseConnection cdb = new ClientDatabaseConnection())
                            m_Parent = new GaldaRelCommunication(cdb, ParentId);
                }
                return m_Parent;
            }
            set
            {
                m_Parent = value;
                m_ParentLoaded = true;
                ParentId = value == null ? null : value.Id;
            }
        }

        /// <summary>The messages this one answers, newest first.</summary>
        public List<GaldaRelCommunication> History
        {
            get
            {
                List<GaldaRelCommunication> history = new List<GaldaRelCommunication>();
                for (GaldaRelCommunication message = Parent; message != null; message = message.Parent)
                    history.Add(message);
                return history;
            }
        }

        public string HttpDecodedSubject()
        {
            return HttpUtility.HtmlDecode(HttpUtility.UrlDecode(Subject ?? string.Empty));
        }

        public string HttpDecodedMessageBody()
        {
            return HttpUtility.HtmlDecode(HttpUtility.UrlDecode(Body ?? string.Empty));
        }

        /// <summary>A reply to this message, to its sender: the subject prefixed "RE: " (the sender only, or all recipients too).</summary>
        public GaldaRelCommunication ComposeReply(bool replyToAll)
        {
            GaldaRelCommunication reply = new GaldaRelCommunication();
            reply.NxPracticeId = NxPracticeId;
            reply.PersonId = PersonId;
            reply.Subject = "RE: " + Subject;
            reply.Parent = this;
            reply.OnlineProfileId = OnlineProfileId;
            reply.OnlineProfileName = OnlineProfileName;
            DeliveryAddress sender = new DeliveryAddress();
            sender.AddressId = SenderID;
            sender.AddressName = SenderName;
            sender.AddressType = SenderType;
            reply.ToList.Add(sender);
            if (replyToAll)
                foreach (DeliveryAddress address in ToList)
                    if (address.AddressId != SenderID)
                        reply.ToList.Add(address);
            return reply;
        }

        /// <summary>A reply to this message addressed to a patient.</summary>
        public GaldaRelCommunication ComposeReply(GalraNo.NextMD.Practice.NextMDPatient patient)
        {
            GaldaRelCommunication reply = ComposeReply(false);
            if (patient != null)
            {
                reply.ToList.Clear();
                DeliveryAddress address = new DeliveryAddress();
                address.AddressId = patient.Id;
                address.AddressName = patient.LastName + ", " + patient.FirstName;
                address.AddressType = DeliveryAddressType.Patient;
                reply.ToList.Add(address);
            }
            return reply;
        }

        /// <summary>A copy of this message to pass on: the subject prefixed "FW: ", no recipients yet.</summary>
        public GaldaRelCommunication ComposeForward()
        {
            GaldaRelCommunication forward = new GaldaRelCommunication();
            forward.NxPracticeId = NxPracticeId;
            forward.PersonId = PersonId;
            forward.Subject = "FW: " + Subject;
            forward.Body = Body;
            forward.Attachments = Attachments;
            forward.Parent = this;
            return forward;
        }

        /// <summary>The patient's id and the sender's id, for the audit of an opened message.</summary>
        public void ExtractPersonAuditData(ref string personId, ref string senderId)
        {
            personId = PersonId;
            senderId = SenderID;
        }

        /// <summary>Marks the message read by the user (its recipient of that kind) now.</summary>
        public void NotifyOpened(ClientDatabaseConnection cdb, NGWebObject currentUser, DeliveryAddressType recipientType)
        {
            ReadWhen = DateTime.Now;
            IsRead = true;
            cdb.ExecuteNonQuery("UPDATE nx_communication_recipient SET read_when = @read_when WHERE communication_id = @communication_id AND address_id = @address_id AND address_type = @address_type",
                new SmartParam("@read_when", ReadWhen.Value), new SmartParam("@communication_id", Id), new SmartParam("@address_id", currentUser.Id),
                new SmartParam("@address_type", (int)recipientType));
        }

        /// <summary>Notes the sending environment of a message scheduled for later (who scheduled it, when).</summary>
        public void AddScheduledItemEnvData()
        {
            ModifyTimeStamp = DateTime.Now;
        }

        /// <summary>The patient of the first message of a thread.</summary>
        public static string GetOriMsgPatientId(ClientDatabaseConnection cdb, string communicationId)
        {
            GaldaRelCommunication message = new GaldaRelCommunication(cdb, communicationId);
            while (!string.IsNullOrEmpty(message.ParentId))
                message = new GaldaRelCommunication(cdb, message.ParentId);
            return message.PersonId;
        }

        /// <summary>The encounter the first message of a thread was charted to, where it is the patient's.</summary>
        public static string GetOriginalEncounterId(ClientDatabaseConnection cdb, string communicationId, string patientId)
        {
            GaldaRelCommunication message = new GaldaRelCommunication(cdb, communicationId);
            while (!string.IsNullOrEmpty(message.ParentId))
                message = new GaldaRelCommunication(cdb, message.ParentId);
            return string.Compare(message.PersonId, patientId, true) == 0 ? message.EncounterId : null;
        }
    }
}
