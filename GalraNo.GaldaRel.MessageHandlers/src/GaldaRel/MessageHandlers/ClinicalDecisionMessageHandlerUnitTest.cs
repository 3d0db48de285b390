/*
 * Pulls "CDSC_GDL" messages from the message queues of both tiers for an automated handler test.
 * Each N-tier override builds a MessageQueueEngine from one side's configuration, calls DeQueue
 * with 100 and copies the returned array into a new list. The client and server versions differ
 * only in whether ClientConfig or ServerConfig is used.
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
    public sealed class ClinicalDecisionMessageHandlerUnitTest : AutomatedTestBase
    {
        #region constructor logic

        public ClinicalDecisionMessageHandlerUnitTest(OdbcDataSource clientDsn, OdbcDataSource serverDsn, MessageHandler handler, iQueueProcessorConfig cfgServer, iQueueProcessorConfig cfgClient) :
            base(clientDsn, serverDsn, handler, cfgServer, cfgClient)
            {
            }

        #endregion constructor logic


        protected override List<QueuedMessage> CreateClientMessagesNTier()
        {
            List<QueuedMessage> messages = new List<QueuedMessage>();

            // ClientConfig is passed for all three configuration parameters, and the one-element
            // array names the type code "CDSC_GDL".
            var queue = new MessageQueueEngine(ClientConfig, ClientConfig, ClientConfig, MessagesQueues.Messages, 0, new string[] { "CDSC_GDL" });

            QueuedMessage[] msgs = queue.DeQueue(100);

            messages.AddRange(msgs);

            return messages;
        }

        protected override List<QueuedMessage> CreateServerMessagesNTier()
        {
            List<QueuedMessage> messages = new List<QueuedMessage>();

            // Same call shape as the client method, built on ServerConfig instead.
            var queue = new MessageQueueEngine(ServerConfig, ServerConfig, ServerConfig, MessagesQueues.Messages, 0, new string[] { "CDSC_GDL" });

            QueuedMessage[] msgs = queue.DeQueue(100);

            messages.AddRange(msgs);

            return messages;
        }
    }
}
