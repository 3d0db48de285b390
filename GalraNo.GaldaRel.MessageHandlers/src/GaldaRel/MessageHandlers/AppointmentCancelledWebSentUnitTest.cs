/*
 * Collects messages of type "APT_CANCEL" from the client and server databases as input for an
 * automated handler test. Each override opens one connection, scans the export collection and then
 * the import collection built on it, and keeps the matches in that order. Nothing else is filtered
 * or changed; messages are added as the collections yield them.
 */
using GalraNo.GaldaRel.CoverageTestBase.Data;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Messages;
using System.Collections.Generic;
using System.Diagnostics.CodeAnalysis;

namespace GalraNo.GaldaRel.MessageHandlers
{
    [ExcludeFromCodeCoverage]
    public sealed class AppointmentCancelledWebSentUnitTest : AutomatedTestBase
    {

        #region constructor logic

        /// <summary>
        /// Adds no setup of its own; all five arguments go to AutomatedTestBase unchanged.
        /// </summary>
        public AppointmentCancelledWebSentUnitTest(OdbcDataSource clientDsn, OdbcDataSource serverDsn, MessageHandler handler, iQueueProcessorConfig cfgServer, iQueueProcessorConfig cfgClient) :
            base(clientDsn, serverDsn, handler, cfgServer, cfgClient)
            { }

        #endregion constructor logic

        protected override List<iGaldaRelMessage> CreateClientMessages()
        {
            List<iGaldaRelMessage> messages = new List<iGaldaRelMessage>();

            using (ClientDatabaseConnection database = GetClientDBConnection())
            {
                var db_msgs = new GaldaRelExportMessageCollection(database, 100);

                foreach (GaldaRelExportMessage msg in db_msgs)
                {
                    // Only an exact, case-sensitive "APT_CANCEL" passes; other codes such as
                    // "APTCANCEL2" are left out.
                    if (msg.Type == "APT_CANCEL")
                    {
                        messages.Add(msg);
                    }
                }

                // Built on the same connection as the export collection, so it is enumerated
                // before the using block closes that connection.
                var db_msgs_im = new GaldaRelImportMessageCollection(database, 100);

                foreach (GaldaRelImportMessage msg in db_msgs_im)
                {
                    if (msg.Type == "APT_CANCEL")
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

            // Reads from the server connection with the same export-then-import order as the
            // client side.
            using (ClientDatabaseConnection database = GetServerDBConnection())
            {
                var db_msgs = new GaldaRelExportMessageCollection(database, 100);

                foreach (GaldaRelExportMessage msg in db_msgs)
                {
                    if (msg.Type == "APT_CANCEL")
                    {
                        messages.Add(msg);
                    }
                }

                var db_msgs_im = new GaldaRelImportMessageCollection(database, 100);

                foreach (GaldaRelImportMessage msg in db_msgs_im)
                {
                    if (msg.Type == "APT_CANCEL")
                    {
                        messages.Add(msg);
                    }
                }
            }

            return messages;
        }
    }
}
