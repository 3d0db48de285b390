using GalraNo.Data;
using GalraNo.GaldaRel.Contracts;
using GalraNo.GaldaRel.Engines;
using GalraNo.NextMD.Data;

namespace GalraNo.GaldaRel.Data
{
    /// <summary>
    /// The data layer of a database message queue (table message_queue): keeps the messages handed to it
    /// in its queue (Import where none is named) and counts a message's failed attempts with the fault.
    /// </summary>
    public class MessageQueueData : ZENDAVODataLayerBase
    {
        private readonly MessagesQueues m_Queue;

        public MessageQueueData(ISession session, IConfigurationProvider configProvider, ISessionProvider sessionState)
            : this(session, configProvider, sessionState, MessagesQueues.Import)
        { }

        public MessageQueueData(ISession session, IConfigurationProvider configProvider, ISessionProvider sessionState, MessagesQueues queue)
            : base(session, configProvider, sessionState)
        {
            m_Queue = queue;
        }

        /// <summary>Queues a message.</summary>
        public void Save(QueuedMessage message)
        {
            new MessageQueueEngine(Session, ConfigurationProvider, SessionState, m_Queue, 0).EnQueue(message);
        }

        /// <summary>Queues each of the messages.</summary>
        public void Save(QueuedMessage[] messages)
        {
            MessageQueueEngine engine = new MessageQueueEngine(Session, ConfigurationProvider, SessionState, m_Queue, 0);
            foreach (QueuedMessage message in messages)
                engine.EnQueue(message);
        }

        /// <summary>Counts a failed attempt at a queued message and keeps what went wrong; the message stays queued.</summary>
        public void IncrementProcessAttemptCount(string messageId, string errorMessage)
        {
            using (ClientDatabaseConnection cdb = Connect())
            {
                cdb.ExecuteNonQuery("UPDATE message_queue SET process_attempts = process_attempts + 1, error_message = @error_message WHERE row_id = @row_id",
                    new SmartParam("@error_message", errorMessage ?? string.Empty), new SmartParam("@row_id", messageId));
            }
        }
    }
}
