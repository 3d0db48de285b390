using System;
using GalraNo.Data;
using GalraNo.NextMD.Data;

namespace GalraNo.GaldaRel.Communications
{
    // The mailboxes the message screens list: a message (nx_communication) reaches a recipient through its rows
    // in nx_communication_recipient (address id and kind, read time, delete flag).
    public partial class GaldaRelCommunicationsCollection : IDisposable
    {
        private const string SQL_TO = "SELECT c.* FROM nx_communication c JOIN nx_communication_recipient r ON r.communication_id = c.row_id ";

        /// <summary>The messages sent to a recipient of a kind since a time: read ones and replied ones where asked.</summary>
        public static GaldaRelCommunicationsCollection GetByRecipient(ClientDatabaseConnection cdb, string nxPracticeId, string recipientId,
            DeliveryAddressType recipientType, bool includeRead, bool includeReplied, DateTime since)
        {
            return new GaldaRelCommunicationsCollection(cdb, SQL_TO +
                "WHERE c.nx_practice_id = @nx_practice_id AND r.address_id = @address_id AND r.address_type = @address_type AND r.delete_ind = 'N' " +
                "AND c.create_timestamp >= @since" + (includeRead ? string.Empty : " AND r.read_when IS NULL") +
                (includeReplied ? string.Empty : " AND c.replied_when IS NULL") + " ORDER BY c.create_timestamp DESC",
                new SmartParam("@nx_practice_id", nxPracticeId), new SmartParam("@address_id", recipientId),
                new SmartParam("@address_type", (int)recipientType), new SmartParam("@since", since));
        }

        /// <summary>The user's inbox: read, replied and completed messages where asked.</summary>
        public static GaldaRelCommunicationsCollection GetEmrPracticeItemsLightWeight(ClientDatabaseConnection cdb, string emrPracticeId, string userId,
            bool includeRead, bool includeReplied, bool includeCompleted)
        {
            return new GaldaRelCommunicationsCollection(cdb, SQL_TO +
                "WHERE r.address_id = @address_id AND r.delete_ind = 'N' AND c.sent_when IS NOT NULL" +
                (includeRead ? string.Empty : " AND r.read_when IS NULL") + (includeReplied ? string.Empty : " AND c.replied_when IS NULL") +
                (includeCompleted ? string.Empty : " AND (c.completed_ind IS NULL OR c.completed_ind = 'N')") + " ORDER BY c.create_timestamp DESC",
                new SmartParam("@address_id", userId));
        }

        /// <summary>The messages the user deleted from the inbox.</summary>
        public static GaldaRelCommunicationsCollection GetDeletedItems(ClientDatabaseConnection cdb, string emrPracticeId, string userId)
        {
            return new GaldaRelCommunicationsCollection(cdb, SQL_TO + "WHERE r.address_id = @address_id AND r.delete_ind = 'Y' ORDER BY c.create_timestamp DESC",
                new SmartParam("@address_id", userId));
        }

        /// <summary>The messages a sender (of a kind) saved and has not sent.</summary>
        public static GaldaRelCommunicationsCollection GetDraftItems(ClientDatabaseConnection cdb, string senderId, DeliveryAddressType senderType)
        {
            return new GaldaRelCommunicationsCollection(cdb, "SELECT * FROM nx_communication WHERE sender_id = @sender_id AND sender_type = @sender_type " +
                "AND sent_when IS NULL AND delivery_date IS NULL AND delete_ind = 'N' ORDER BY create_timestamp DESC",
                new SmartParam("@sender_id", senderId), new SmartParam("@sender_type", (int)senderType));
        }

        /// <summary>The messages a user sent for a practice.</summary>
        public static GaldaRelCommunicationsCollection GetPracticeUserSentItems(ClientDatabaseConnection cdb, string nxPracticeId, string userId)
        {
            return new GaldaRelCommunicationsCollection(cdb, "SELECT * FROM nx_communication WHERE nx_practice_id = @nx_practice_id AND sender_id = @sender_id " +
                "AND sent_when IS NOT NULL AND delete_ind = 'N' ORDER BY sent_when DESC",
                new SmartParam("@nx_practice_id", nxPracticeId), new SmartParam("@sender_id", userId));
        }

        /// <summary>The messages a user scheduled for later and that have not gone yet.</summary>
        public static GaldaRelCommunicationsCollection GetScheduledItems(ClientDatabaseConnection cdb, string emrPracticeId, string userId)
        {
            return new GaldaRelCommunicationsCollection(cdb, "SELECT * FROM nx_communication WHERE sender_id = @sender_id AND delivery_date IS NOT NULL " +
                "AND sent_when IS NULL AND delete_ind = 'N' ORDER BY delivery_date",
                new SmartParam("@sender_id", userId));
        }

        /// <summary>Saves every message of the list (the flags the grid changed on several at once).</summary>
        public void UpdateBulkRecords(ClientDatabaseConnection cdb, NGWebObject currentUser)
        {
            foreach (GaldaRelCommunication message in this)
                message.Save(cdb, currentUser);
        }

        public void Dispose()
        {
            Clear();
        }
    }
}
