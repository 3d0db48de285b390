/*
 * Supplies client-side test messages of type "SYNC_RSN" taken from the client database's export
 * message collection. Unlike the two-sided tests, it overrides only CreateClientMessages and reads
 * no import collection.
 */
using GalraNo.GaldaRel.CoverageTestBase.Data;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Messages;
using System.Collections.Generic;
using System.Diagnostics.CodeAnalysis;

namespace GalraNo.GaldaRel.MessageHandlers
{
    [ExcludeFromCodeCoverage]
    public sealed class ApptCancelReasonExportTestUnitTest : AutomatedTestBase
    {
        #region constructor logic

        public ApptCancelReasonExportTestUnitTest(OdbcDataSource clientDsn, OdbcDataSource serverDsn, MessageHandler handler, iQueueProcessorConfig cfgServer, iQueueProcessorConfig cfgClient) :
            base(clientDsn, serverDsn, handler, cfgServer, cfgClient)
        {
        }

        #endregion constructor logic

        protected override List<iGaldaRelMessage> CreateClientMessages()
        {
            List<iGaldaRelMessage> messages = new List<iGaldaRelMessage>();

            using (ClientDatabaseConnection database = GetClientDBConnection())
            {
                // Every entry the collection yields is checked, but only those whose Type equals
                // "SYNC_RSN" are kept; if none match, an empty list is returned.
                var db_msgs = new GaldaRelExportMessageCollection(database, 100);

                foreach (GaldaRelExportMessage msg in db_msgs)
                {
                    if (msg.Type == "SYNC_RSN")
                    {
                        messages.Add(msg);
                    }
                }
            }

            return messages;
        }
    }
}
