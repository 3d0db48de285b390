/*
 * Supplies the client-side messages for an automated handler test by pulling queued "ACCT_SET"
 * messages from the client's message queue and returning them as a list. Only the client-side
 * N-tier hook is overridden, and the constructor hands all its arguments straight to
 * AutomatedTestBase.
 */
using GalraNo.GaldaRel.Contracts;
using GalraNo.GaldaRel.CoverageTestBase.Data;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Engines;
using GalraNo.GaldaRel.Messages;
using System.Collections.Generic;
using System.Diagnostics.CodeAnalysis;

namespace GalraNo.GaldaRel.MessageHandlers
{
    [ExcludeFromCodeCoverage]
    public sealed class AccountSettingsMessageHandlerUnitTest1 : AutomatedTestBase
    {
        #region constructor logic

        public AccountSettingsMessageHandlerUnitTest1(OdbcDataSource clientDsn, OdbcDataSource serverDsn, MessageHandler handler, iQueueProcessorConfig cfgServer, iQueueProcessorConfig cfgClient) :
            base(clientDsn, serverDsn, handler, cfgServer, cfgClient)
            {
            }

        #endregion constructor logic


        protected override List<QueuedMessage> CreateClientMessagesNTier()
        {
            List<QueuedMessage> messages = new List<QueuedMessage>();

            // ClientConfig fills all three configuration parameters, and the one-element array
            // names the single type code "ACCT_SET".
            var queue = new MessageQueueEngine(ClientConfig, ClientConfig, ClientConfig, MessagesQueues.Messages, 0, new string[] { "ACCT_SET" });

            QueuedMessage[] msgs = queue.DeQueue(100);

            // The list keeps the elements in the order of the array that DeQueue returned.
            messages.AddRange(msgs);

            return messages;
        }
    }
}
