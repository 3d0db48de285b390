/*
 * Provides the client-side messages for an automated handler test by reading the client database's
 * export message collection and keeping only "LOCKACCT3" entries. No server-side messages and no
 * import collection are read here.
 */
using GalraNo.GaldaRel.CoverageTestBase.Data;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Messages;
using System.Collections.Generic;
using System.Diagnostics.CodeAnalysis;

namespace GalraNo.GaldaRel.MessageHandlers
{
    [ExcludeFromCodeCoverage]
    public sealed class LockUserAccountV3UnitTest : AutomatedTestBase
    {
        #region constructor logic

        public LockUserAccountV3UnitTest(OdbcDataSource clientDsn, OdbcDataSource serverDsn, MessageHandler handler, iQueueProcessorConfig cfgServer, iQueueProcessorConfig cfgClient) :
            base(clientDsn, serverDsn, handler, cfgServer, cfgClient)
        {
        }

        #endregion constructor logic

        protected override List<iGaldaRelMessage> CreateClientMessages()
        {
            List<iGaldaRelMessage> messages = new List<iGaldaRelMessage>();

            // The connection is disposed when the using block ends, after the loop has finished
            // with the collection.
            using (ClientDatabaseConnection database = GetClientDBConnection())
            {
                var db_msgs = new GaldaRelExportMessageCollection(database, 100);

                foreach (GaldaRelExportMessage msg in db_msgs)
                {
                    // Exact match only: "LOCKACCT" or "lockacct3" would be skipped.
                    if (msg.Type == "LOCKACCT3")
                    {
                        messages.Add(msg);
                    }
                }
            }

            return messages;
        }
    }
}
