/*
 * Supplies the client and server message lists for an automated test of the APTREMIND2 message
 * type by overriding the two message-creation hooks of AutomatedTestBase. Each hook opens a
 * database connection, reads export messages and then import messages through collections built
 * from that connection and 100, and keeps only those whose Type is APTREMIND2. Exports therefore
 * come before imports in each returned list.
 */
using System.Collections.Generic;
using GalraNo.GaldaRel.Messages;
using GalraNo.GaldaRel.Data;

namespace GalraNo.GaldaRel.MessageHandlers
{
    public sealed class AppointmentRemindersPracticeSentUnitTest : AutomatedTestBase
    {
        //==========
        public AppointmentRemindersPracticeSentUnitTest(OdbcDataSource clientDsn, OdbcDataSource serverDsn, MessageHandler handler, iQueueProcessorConfig cfgServer, iQueueProcessorConfig cfgClient)
            : base(clientDsn, serverDsn, handler, cfgServer, cfgClient)
        {
        }

        //==========
        protected override List<iGaldaRelMessage> CreateClientMessages()
        {
            List<iGaldaRelMessage> result = new List<iGaldaRelMessage>();

            // The connection is disposed when the using block ends, so both collections are read
            // while it is still open.
            using (ClientDatabaseConnection dc = GetClientDBConnection())
            {
                GaldaRelExportMessageCollection msgs = new GaldaRelExportMessageCollection(dc, 100);

                foreach (GaldaRelExportMessage msg in msgs)
                {
                    // String == is ordinal and case-sensitive, so a message typed "aptremind2"
                    // would be skipped.
                    if (msg.Type == "APTREMIND2")
                        result.Add(msg);
                }

                GaldaRelImportMessageCollection msgs2 = new GaldaRelImportMessageCollection(dc, 100);

                foreach (GaldaRelImportMessage msg in msgs2)
                {
                    if (msg.Type == "APTREMIND2")
                        result.Add(msg);
                }
            }
            return result;
        }

        //==========
        protected override List<iGaldaRelMessage> CreateServerMessages()
        {
            List<iGaldaRelMessage> result = new List<iGaldaRelMessage>();

            // The server side applies the same filter to the server database; if nothing matches,
            // an empty list is returned, never null.
            using (ClientDatabaseConnection dc = GetServerDBConnection())
            {
                GaldaRelExportMessageCollection msgs = new GaldaRelExportMessageCollection(dc, 100);

                foreach (GaldaRelExportMessage msg in msgs)
                {
                    if (msg.Type == "APTREMIND2")
                        result.Add(msg);
                }

                GaldaRelImportMessageCollection msgs2 = new GaldaRelImportMessageCollection(dc, 100);

                foreach (GaldaRelImportMessage msg in msgs2)
                {
                    if (msg.Type == "APTREMIND2")
                        result.Add(msg);
                }
            }

            return result;
        }
    }
}
