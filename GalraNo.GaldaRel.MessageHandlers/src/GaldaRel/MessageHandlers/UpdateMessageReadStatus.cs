/*
 * Collects "COMM_RECPT" messages from the client and server databases for an automated handler
 * test, reading only export message collections. The client side builds its collection with the
 * value 100 and filters in the loop; the server side builds its collection with 5 and a
 * one-element type array, and still filters in the loop. Either way, only entries whose Type
 * equals "COMM_RECPT" reach the returned list.
 */
using GalraNo.GaldaRel.CoverageTestBase.Data;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Messages;
using System.Collections.Generic;
using System.Diagnostics.CodeAnalysis;

namespace GalraNo.GaldaRel.MessageHandlers
{
    [ExcludeFromCodeCoverage]
    public sealed class UpdateMessageReadStatus : AutomatedTestBase
    {
        #region constructor logic

        public UpdateMessageReadStatus(OdbcDataSource clientDsn, OdbcDataSource serverDsn, MessageHandler handler, iQueueProcessorConfig cfgServer, iQueueProcessorConfig cfgClient) :
            base(clientDsn, serverDsn, handler, cfgServer, cfgClient)
        {
        }

        #endregion constructor logic

        protected override List<iGaldaRelMessage> CreateClientMessages()
        {
            List<iGaldaRelMessage> messages = new List<iGaldaRelMessage>();

            using (ClientDatabaseConnection database = GetClientDBConnection())
            {
                // No import collection is read on either side of this class.
                var db_msgs = new GaldaRelExportMessageCollection(database, 100);

                foreach (GaldaRelExportMessage msg in db_msgs)
                {
                    if (msg.Type == "COMM_RECPT")
                    {
                        messages.Add(msg);
                    }
                }
            }

            return messages;
        }

        protected override List<iGaldaRelMessage> CreateServerMessages()
        {
            List<iGaldaRelMessage> messages = new List<iGaldaRelMessage>();

            using (ClientDatabaseConnection database = GetServerDBConnection())
            {
                // Because the loop below repeats the Type check, only "COMM_RECPT" messages are
                // returned whatever this collection yields.
                var db_msgs = new GaldaRelExportMessageCollection(database, 5, new string[] { "COMM_RECPT" });

                foreach (GaldaRelExportMessage msg in db_msgs)
                {
                    if (msg.Type == "COMM_RECPT")
                    {
                        messages.Add(msg);
                    }
                }
            }

            return messages;
        }
    }
}
