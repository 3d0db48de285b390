/*
 * Supplies client-side N-tier test messages of type "ICS_IMAGE" by building a MessageQueueEngine
 * on ClientConfig and calling DeQueue with 100. The returned array is copied into a new list in
 * its original order, and the constructor passes its arguments unchanged to AutomatedTestBase.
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
    public sealed class PatientICSImageUnitTest1 : AutomatedTestBase
    {
        #region constructor logic

        public PatientICSImageUnitTest1(OdbcDataSource clientDsn, OdbcDataSource serverDsn, MessageHandler handler, iQueueProcessorConfig cfgServer, iQueueProcessorConfig cfgClient) :
            base(clientDsn, serverDsn, handler, cfgServer, cfgClient)
            {
            }

        #endregion constructor logic


        protected override List<QueuedMessage> CreateClientMessagesNTier()
        {
            List<QueuedMessage> messages = new List<QueuedMessage>();

            // Only the type code in this one-element array is specific to this test.
            var queue = new MessageQueueEngine(ClientConfig, ClientConfig, ClientConfig, MessagesQueues.Messages, 0, new string[] { "ICS_IMAGE" });

            QueuedMessage[] msgs = queue.DeQueue(100);

            messages.AddRange(msgs);

            return messages;
        }
    }
}
