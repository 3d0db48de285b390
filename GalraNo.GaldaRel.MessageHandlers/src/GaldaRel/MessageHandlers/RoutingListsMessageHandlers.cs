/*
 * Three routing-list tests, each supplying only a client-side message list. The first two read the
 * client database and keep export messages typed "SYNC_ROUT" or "ROUTNODE". The third dequeues
 * from a MessageQueueEngine on the SENDING queue with code "ROUTNOD2", passing ClientConfig for
 * every configuration argument. None of the three overrides CreateServerMessages, and import
 * messages are not read.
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
    public sealed class RoutingListsCollectionUpdateUnitTest1:AutomatedTestBase
    {
        //Constructors

        public RoutingListsCollectionUpdateUnitTest1(OdbcDataSource clientDsn, OdbcDataSource serverDsn,
                                          MessageHandler handler, iQueueProcessorConfig cfgServer, iQueueProcessorConfig cfgClient)
            : base(clientDsn, serverDsn, handler, cfgServer, cfgClient)
        {

        }

        /// <summary>
        /// Opens the client connection, keeps exact "SYNC_ROUT" matches from the export collection,
        /// and returns them after the connection is disposed. No match yields an empty list.
        /// </summary>
        protected override List<iGaldaRelMessage> CreateClientMessages()
        {
            List<iGaldaRelMessage> colMessages = new List<iGaldaRelMessage>();

            using (ClientDatabaseConnection conGaldaRel = GetClientDBConnection())
            {
                GaldaRelExportMessageCollection colTransportMessages =
                    new GaldaRelExportMessageCollection(conGaldaRel, 100);
                foreach (GaldaRelExportMessage oTransportMessage in colTransportMessages)
                {
                    if (oTransportMessage.Type == "SYNC_ROUT")
                    {
                        colMessages.Add(oTransportMessage);
                    }
                }
            }

            return colMessages;
        }

    }
    public sealed class RoutingListsTreeViewNodeUpdateUnitTest1 : AutomatedTestBase
    {
        //Constructors

        public RoutingListsTreeViewNodeUpdateUnitTest1(OdbcDataSource clientDsn, OdbcDataSource serverDsn,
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
                    // This is ordinal, whole-string equality, so a Type of "ROUTNOD2" or
                    // "ROUTNODES" does not match here.
                    if (oTransportMessage.Type == "ROUTNODE")
                    {
                        colMessages.Add(oTransportMessage);
                    }
                }
            }

            return colMessages;
        }

    }

    public sealed class RoutingListsTreeViewNodeUpdateUnitTest2 : AutomatedTestBase
    {
        //Constructors

        public RoutingListsTreeViewNodeUpdateUnitTest2(OdbcDataSource clientDsn, OdbcDataSource serverDsn,
                                          MessageHandler handler, iQueueProcessorConfig cfgServer, iQueueProcessorConfig cfgClient)
            : base(clientDsn, serverDsn, handler, cfgServer, cfgClient)
        {

        }
        /// <summary>
        /// Uses the NTier hook, so the result holds QueuedMessage objects pulled from the SENDING
        /// queue rather than messages read through a database connection.
        /// </summary>
        protected override List<QueuedMessage> CreateClientMessagesNTier()
        {

            List<QueuedMessage> colMessages = new List<QueuedMessage>();

            MessageQueueEngine colEngine = new MessageQueueEngine(ClientConfig, ClientConfig, ClientConfig,
                                                                      MessagesQueues.SENDING, 0,
                                                                      "ROUTNOD2");

            // The dequeued array is appended as it is. Its order is kept, and an empty array gives
            // an empty list.
            QueuedMessage[] arrMsgs = colEngine.DeQueue(100);

            colMessages.AddRange(arrMsgs);

            return colMessages;
        }

    }

}
