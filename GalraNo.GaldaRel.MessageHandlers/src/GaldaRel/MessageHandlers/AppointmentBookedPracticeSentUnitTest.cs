/*
 * Gathers "APTBOOK2" messages from both the client and the server database so an automated handler
 * test can run against them. Each side opens its connection, reads an export message collection
 * and then an import message collection from it, and keeps only entries whose Type equals
 * "APTBOOK2". Export matches come first in the returned list and import matches follow, each group
 * in the order its collection enumerates. The two methods differ only in which connection they
 * open.
 */
using GalraNo.GaldaRel.CoverageTestBase.Data;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Messages;
using System.Collections.Generic;
using System.Diagnostics.CodeAnalysis;

namespace GalraNo.GaldaRel.MessageHandlers
{
    [ExcludeFromCodeCoverage]
    public sealed class AppointmentBookedPracticeSentUnitTest : AutomatedTestBase
    {
        #region constructor logic

        public AppointmentBookedPracticeSentUnitTest(OdbcDataSource clientDsn, OdbcDataSource serverDsn, MessageHandler handler, iQueueProcessorConfig cfgServer, iQueueProcessorConfig cfgClient) :
            base(clientDsn, serverDsn, handler, cfgServer, cfgClient)
        {
        }

        #endregion constructor logic

        protected override List<iGaldaRelMessage> CreateClientMessages()
        {
            List<iGaldaRelMessage> messages = new List<iGaldaRelMessage>();

            // The connection stays open for both collections and is disposed only after the second
            // loop ends, including when a read throws.
            using (ClientDatabaseConnection database = GetClientDBConnection())
            {
                var db_msgs = new GaldaRelExportMessageCollection(database, 100);

                foreach (GaldaRelExportMessage msg in db_msgs)
                {
                    // String == is an ordinal, case-sensitive match, so "aptbook2" or a null Type
                    // is skipped; with no match the method returns an empty list, not null.
                    if (msg.Type == "APTBOOK2")
                    {
                        messages.Add(msg);
                    }
                }

                var db_msgs_im = new GaldaRelImportMessageCollection(database, 100);

                foreach (GaldaRelImportMessage msg in db_msgs_im)
                {
                    if (msg.Type == "APTBOOK2")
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

            // Same steps as CreateClientMessages, but reading through the server connection.
            using (ClientDatabaseConnection database = GetServerDBConnection())
            {
                var db_msgs = new GaldaRelExportMessageCollection(database, 100);

                foreach (GaldaRelExportMessage msg in db_msgs)
                {
                    if (msg.Type == "APTBOOK2")
                    {
                        messages.Add(msg);
                    }
                }

                var db_msgs_im = new GaldaRelImportMessageCollection(database, 100);

                foreach (GaldaRelImportMessage msg in db_msgs_im)
                {
                    if (msg.Type == "APTBOOK2")
                    {
                        messages.Add(msg);
                    }
                }
            }

            return messages;
        }
    }
}
