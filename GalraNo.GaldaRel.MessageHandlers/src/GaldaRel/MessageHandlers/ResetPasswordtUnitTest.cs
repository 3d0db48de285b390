/*
 * Supplies the server-side messages for an automated handler test, taking every "RSET_PWD" entry
 * from the server database's export and then import message collections. Only CreateServerMessages
 * is overridden, so the client side is left to AutomatedTestBase.
 */
using GalraNo.GaldaRel.CoverageTestBase.Data;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Messages;
using System.Collections.Generic;
using System.Diagnostics.CodeAnalysis;

namespace GalraNo.GaldaRel.MessageHandlers
{
    [ExcludeFromCodeCoverage]
    public sealed class ResetPasswordtUnitTest : AutomatedTestBase
    {
        #region constructor logic

        public ResetPasswordtUnitTest(OdbcDataSource clientDsn, OdbcDataSource serverDsn, MessageHandler handler, iQueueProcessorConfig cfgServer, iQueueProcessorConfig cfgClient) :
            base(clientDsn, serverDsn, handler, cfgServer, cfgClient)
        {
        }

        #endregion constructor logic

        protected override List<iGaldaRelMessage> CreateServerMessages()
        {
            List<iGaldaRelMessage> messages = new List<iGaldaRelMessage>();

            // The server connection is opened once and shared by both collections, then disposed
            // when the block exits.
            using (ClientDatabaseConnection database = GetServerDBConnection())
            {
                var db_msgs = new GaldaRelExportMessageCollection(database, 100);

                foreach (GaldaRelExportMessage msg in db_msgs)
                {
                    if (msg.Type == "RSET_PWD")
                    {
                        messages.Add(msg);
                    }
                }

                // Import matches are appended after all export matches, so the list's order is
                // export first; duplicates across the two collections are kept.
                var db_msgs_im = new GaldaRelImportMessageCollection(database, 100);

                foreach (GaldaRelImportMessage msg in db_msgs_im)
                {
                    if (msg.Type == "RSET_PWD")
                    {
                        messages.Add(msg);
                    }
                }
            }

            return messages;
        }
    }
}
