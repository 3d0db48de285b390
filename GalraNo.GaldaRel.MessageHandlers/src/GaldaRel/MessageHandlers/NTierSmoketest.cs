/*
 * Holds four test classes for bulk messages. Two gather "MESSAGEBLK" export messages through a
 * database connection. The other two pull queued messages straight from a MessageQueueEngine: the
 * client engine uses the SENDING queue with code "BULKNT", and the server engine uses the
 * RECEIVING queue with "BULKNT" and "BULKNT2". The database variants override CreateClientMessages
 * and the queue variants override CreateClientMessagesNTier, so each class supplies only one kind
 * of list.
 */
using System;
using System.Collections.Generic;
using GalraNo.GaldaRel.Contracts;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Engines;
using GalraNo.GaldaRel.Messages;
using GalraNo.GaldaRel.Messages.Access;
using GalraNo.GaldaRel.Messages.Security;

namespace GalraNo.GaldaRel.MessageHandlers
{
    public sealed class BulkMessageUnitTestV2 : AutomatedTestBase
    {
        //Constructors

        public BulkMessageUnitTestV2(OdbcDataSource clientDsn, OdbcDataSource serverDsn,
                                          MessageHandler handler, iQueueProcessorConfig cfgServer, iQueueProcessorConfig cfgClient)
            : base(clientDsn, serverDsn, handler, cfgServer, cfgClient)
        {

        }

        protected override List<iGaldaRelMessage> CreateClientMessages()
        {
            List<iGaldaRelMessage> colMessages = new List<iGaldaRelMessage>();

            // The connection used here comes from GetServerDBConnection, so this list reflects the
            // server database's export messages.
            using (ClientDatabaseConnection conGaldaRel = GetServerDBConnection())
            {
                GaldaRelExportMessageCollection colTransportMessages =
                    new GaldaRelExportMessageCollection(conGaldaRel, 100);
                foreach (GaldaRelExportMessage oTransportMessage in colTransportMessages)
                {
                    if (oTransportMessage.Type == "MESSAGEBLK")
                    {
                        colMessages.Add(oTransportMessage);
                    }
                }
            }

            return colMessages;
        }
    }

    /// <summary>
    /// Applies the same exact, ordinal "MESSAGEBLK" filter as BulkMessageUnitTestV2, but over
    /// GetClientDBConnection. It returns an empty list when no export message matches.
    /// </summary>
    public sealed class BulkMessageUnitTest : AutomatedTestBase
    {
        //Constructors

        public BulkMessageUnitTest(OdbcDataSource clientDsn, OdbcDataSource serverDsn,
                                          MessageHandler handler, iQueueProcessorConfig cfgServer, iQueueProcessorConfig cfgClient)
            : base(clientDsn, serverDsn, handler, cfgServer, cfgClient)
        {

        }

        protected override List<iGaldaRelMessage> CreateClientMessages()
        {
            List<iGaldaRelMessage> colMessages = new List<iGaldaRelMessage>();

            using (ClientDatabaseConnection conGaldaRel = GetClientDBConnection())
            {
                GaldaRelExportMessageCollection colTransportMessages =
                    new GaldaRelExportMessageCollection(conGaldaRel, 100);
                foreach (GaldaRelExportMessage oTransportMessage in colTransportMessages)
                {
                    if (oTransportMessage.Type == "MESSAGEBLK")
                    {
                        colMessages.Add(oTransportMessage);
                    }
                }
            }

            return colMessages;
        }
    }

    public sealed class BulkNTierMessageHandlerUnitTest : AutomatedTestBase
    {
        //Constructors

        public BulkNTierMessageHandlerUnitTest(OdbcDataSource clientDsn, OdbcDataSource serverDsn,
                                          MessageHandler handler, iQueueProcessorConfig cfgServer, iQueueProcessorConfig cfgClient)
            : base(clientDsn, serverDsn, handler, cfgServer, cfgClient)
        {

        }



        /// <summary>
        /// Dequeues from a client-side engine instead of reading message collections. The engine
        /// receives ClientConfig in all three configuration slots, plus the SENDING queue and the
        /// code "BULKNT".
        /// </summary>
        protected override List<QueuedMessage> CreateClientMessagesNTier()
        {
            List<QueuedMessage> colMessages = new List<QueuedMessage>();

            MessageQueueEngine colEngine = new MessageQueueEngine(ClientConfig, ClientConfig, ClientConfig, MessagesQueues.SENDING,0, "BULKNT");

            QueuedMessage[] arrMsgs = colEngine.DeQueue(100);

            // AddRange copies the returned array into the list. An empty array gives an empty
            // list, while a null array would make AddRange throw ArgumentNullException.
            colMessages.AddRange(arrMsgs);

            return colMessages;
        }
    }

    public sealed class BulkNTierServerMessageHandlerUnitTest : AutomatedTestBase
    {
        //Constructors

        public BulkNTierServerMessageHandlerUnitTest(OdbcDataSource clientDsn, OdbcDataSource serverDsn,
                                          MessageHandler handler, iQueueProcessorConfig cfgServer, iQueueProcessorConfig cfgClient)
            : base(clientDsn, serverDsn, handler, cfgServer, cfgClient)
        {

        }



        /// <summary>
        /// Overrides the NTier hook, so the result holds QueuedMessage objects rather than
        /// iGaldaRelMessage objects.
        /// </summary>
        protected override List<QueuedMessage> CreateClientMessagesNTier()
        {
            List<QueuedMessage> colMessages = new List<QueuedMessage>();

            // Server counterpart: ServerConfig goes in every slot, together with the RECEIVING
            // queue and two codes, "BULKNT" and "BULKNT2", where the client engine passes only
            // one.
            MessageQueueEngine colEngine = new MessageQueueEngine(ServerConfig, ServerConfig, ServerConfig, MessagesQueues.RECEIVING, 0, "BULKNT", "BULKNT2");

            QueuedMessage[] arrMsgs = colEngine.DeQueue(100);

            colMessages.AddRange(arrMsgs);

            return colMessages;
        }
    }


}
