/*
 * Returns the "APTCANCEL2" messages found on the client and on the server database, for use by an
 * automated handler test. For each side it opens the matching connection, walks an export message
 * collection and then an import message collection, and copies across only those whose Type is
 * exactly "APTCANCEL2". The resulting list holds export matches ahead of import matches. Both
 * collections are constructed with the value 100 and the same open connection.
 */
using GalraNo.GaldaRel.CoverageTestBase.Data;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Messages;
using System.Collections.Generic;
using System.Diagnostics.CodeAnalysis;

namespace GalraNo.GaldaRel.MessageHandlers
{
    [ExcludeFromCodeCoverage]
    public sealed class AppointmentCancelledPracticeSentUnitTest : AutomatedTestBase
    {
        #region constructor logic

        public AppointmentCancelledPracticeSentUnitTest(OdbcDataSource clientDsn, OdbcDataSource serverDsn, MessageHandler handler, iQueueProcessorConfig cfgServer, iQueueProcessorConfig cfgClient) :
            base(clientDsn, serverDsn, handler, cfgServer, cfgClient)
        {
        }

        #endregion constructor logic

        protected override List<iGaldaRelMessage> CreateClientMessages()
        {
            List<iGaldaRelMessage> messages = new List<iGaldaRelMessage>();

            // Both collections must be read inside this using block; the connection is disposed as
            // soon as the block exits, normally or by exception.
            using (ClientDatabaseConnection database = GetClientDBConnection())
            {
                var db_msgs = new GaldaRelExportMessageCollection(database, 100);

                foreach (GaldaRelExportMessage msg in db_msgs)
                {
                    if (msg.Type == "APTCANCEL2")
                    {
                        messages.Add(msg);
                    }
                }

                // The import collection is read second, so its matches are appended after every
                // export match; nothing is de-duplicated, so a message present in both collections
                // appears twice.
                var db_msgs_im = new GaldaRelImportMessageCollection(database, 100);

                foreach (GaldaRelImportMessage msg in db_msgs_im)
                {
                    if (msg.Type == "APTCANCEL2")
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

            // Mirrors the client method step for step; only the connection differs.
            using (ClientDatabaseConnection database = GetServerDBConnection())
            {
                var db_msgs = new GaldaRelExportMessageCollection(database, 100);

                foreach (GaldaRelExportMessage msg in db_msgs)
                {
                    if (msg.Type == "APTCANCEL2")
                    {
                        messages.Add(msg);
                    }
                }

                var db_msgs_im = new GaldaRelImportMessageCollection(database, 100);

                foreach (GaldaRelImportMessage msg in db_msgs_im)
                {
                    if (msg.Type == "APTCANCEL2")
                    {
                        messages.Add(msg);
                    }
                }
            }

            return messages;
        }
    }
}
