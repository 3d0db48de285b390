namespace GalraNo.NextMD.MessageHandlers
{
    using System.Collections.Generic;
    using GalraNo.NextMD.Contracts;
    using GalraNo.NextMD.Data;
    using GalraNo.NextMD.Engines;
    using GalraNo.NextMD.Messages;

    /// <summary>
    /// Class for testing PatientICSImageUnitTest2
    /// </summary>
    public sealed class PatientICSImageUnitTest2 : AutomatedTestBase
    {
        #region Constructors
        /// <summary>
        /// Initializes a new instance of the PatientICSImageUnitTest2 class
        /// </summary>
        /// <param name="clientDsn">the client odbc data source</param>
        /// <param name="serverDsn">the server odbc data source</param>
        /// <param name="handler">the message handler</param>
        /// <param name="cfgServer">Server's configuration</param>
        /// <param name="cfgClient">Client's configuration</param>
        public PatientICSImageUnitTest2(OdbcDataSource clientDsn, OdbcDataSource serverDsn, MessageHandler handler, iQueueProcessorConfig cfgServer, iQueueProcessorConfig cfgClient)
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
            // Reads only the export queue and passes "ICS_IMAGE2" as the single type, so other
            // queued message types are not picked up here.
            MessageQueueEngine queue = new MessageQueueEngine(this.ClientConfig, this.ClientConfig, this.ClientConfig, MessagesQueues.NextMDExport, 0, new string[] { "ICS_IMAGE2" });
            // Takes at most 100 messages in one call; any beyond that stay queued for a later run.
            QueuedMessage[] messages = queue.DeQueue(100);
            // Adds the whole array as it comes back, so an empty dequeue gives an empty list and
            // the handler gets nothing to process.
            queuedMessages.AddRange(messages);
            return queuedMessages;
        }
        #endregion
    }
}
