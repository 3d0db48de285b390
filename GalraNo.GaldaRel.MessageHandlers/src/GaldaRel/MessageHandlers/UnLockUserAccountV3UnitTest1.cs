/*
 * Provides the client-side messages for an automated handler test by keeping the "ULCKACCT3"
 * entries from the client database's export message collection. Only this one override exists, and
 * the constructor forwards every argument to AutomatedTestBase.
 */
using GalraNo.GaldaRel.CoverageTestBase.Data;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Messages;
using System.Collections.Generic;
using System.Diagnostics.CodeAnalysis;

namespace GalraNo.GaldaRel.MessageHandlers
{
    [ExcludeFromCodeCoverage]
    public sealed class UnLockUserAccountV3UnitTest1 : AutomatedTestBase
    {
        #region constructor logic

        public UnLockUserAccountV3UnitTest1(OdbcDataSource clientDsn, OdbcDataSource serverDsn, MessageHandler handler, iQueueProcessorConfig cfgServer, iQueueProcessorConfig cfgClient) :
            base(clientDsn, serverDsn, handler, cfgServer, cfgClient)
        {
        }

        #endregion constructor logic

        protected override List<iGaldaRelMessage> CreateClientMessages()
        {
            List<iGaldaRelMessage> messages = new List<iGaldaRelMessage>();

            using (ClientDatabaseConnection database = GetClientDBConnection())
            {
                // The collection is built on the open client connection with the value 100 and is
                // read entirely within the using block.
                var db_msgs = new GaldaRelExportMessageCollection(database, 100);

                foreach (GaldaRelExportMessage msg in db_msgs)
                {
                    // Exact match; with no "ULCKACCT3" entries the result is an empty list.
                    if (msg.Type == "ULCKACCT3")
                    {
                        messages.Add(msg);
                    }
                }
            }

            return messages;
        }
    }
}
