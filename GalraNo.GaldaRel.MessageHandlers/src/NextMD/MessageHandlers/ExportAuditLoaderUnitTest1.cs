namespace GalraNo.NextMD.MessageHandlers
{
    using System.Collections.Generic;
    using Contracts;
    using GalraNo.NextMD.Data;
    using GalraNo.NextMD.Engines;
    using GalraNo.NextMD.Messages;

    /// <summary>
    /// Class for testing ExportAuditLoaderUnitTest1
    /// </summary>
    public sealed class ExportAuditLoaderUnitTest1 : AutomatedTestBase
    {
        #region Constructors

        /// <summary>
        /// Initializes a new instance of the ExportAuditLoaderUnitTest1 class
        /// </summary>
        /// <param name="clientDsn">the client odbc data source</param>
        /// <param name="serverDsn">the server odbc data source</param>
        /// <param name="handler">the message handler</param>
        /// <param name="cfgServer">Server's configuration</param>
        /// <param name="cfgClient">Client's configuration</param>
        public ExportAuditLoaderUnitTest1(OdbcDataSource clientDsn, OdbcDataSource serverDsn, MessageHandler handler, iQueueProcessorConfig cfgServer, iQueueProcessorConfig cfgClient)
            : base(clientDsn, serverDsn, handler, cfgServer, cfgClient)
        {
        }

        #endregion
        #region NTier Messages
        /// <summary>
        /// Creates client messages with .Net remoting calls
        /// </summary>
        /// <returns>returns list of QueueMessages</returns>
        protected override List<QueuedMessage> CreateClientMessagesNTier()
        {
            List<QueuedMessage> queuedMessages = new List<QueuedMessage>();
            // The client configuration fills all three configuration arguments, and only EXP_AUDIT
            // messages are dequeued.
            MessageQueueEngine queue = new MessageQueueEngine(this.ClientConfig, this.ClientConfig, this.ClientConfig, MessagesQueues.NextMDExport, 0, new string[] { "EXP_AUDIT" });
            // Takes at most 100 messages; anything beyond that stays queued.
            QueuedMessage[] messages = queue.DeQueue(100);
            queuedMessages.AddRange(messages);
            return queuedMessages;
        }

        /// <summary>
        /// Creates server messages with .Net remoting calls
        /// </summary>
        /// <returns>returns list of QueueMessages</returns>
        protected override List<QueuedMessage> CreateServerMessagesNTier()
        {
            List<QueuedMessage> queuedMessages = new List<QueuedMessage>();
            // The server side mirrors the client but uses the server configuration, so it reads
            // the server's export queue.
            MessageQueueEngine queue = new MessageQueueEngine(this.ServerConfig, this.ServerConfig, this.ServerConfig, MessagesQueues.NextMDExport, 0, new string[] { "EXP_AUDIT" });
            // Takes at most 100 messages; an empty queue gives an empty list.
            QueuedMessage[] messages = queue.DeQueue(100);
            queuedMessages.AddRange(messages);
            return queuedMessages;
        }
        #endregion
    }
}
