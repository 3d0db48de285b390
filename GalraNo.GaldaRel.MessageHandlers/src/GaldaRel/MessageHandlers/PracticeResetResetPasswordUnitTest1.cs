/*
 * Gives an automated handler test its client-side messages: the "RSETPWD2" entries of the client
 * database's export message collection. No import collection is read, and this class has no
 * server-side override.
 */
using GalraNo.GaldaRel.CoverageTestBase.Data;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Messages;
using System.Collections.Generic;
using System.Diagnostics.CodeAnalysis;

namespace GalraNo.GaldaRel.MessageHandlers
{
    [ExcludeFromCodeCoverage]
    public sealed class PracticeResetResetPasswordUnitTest1 : AutomatedTestBase
    {
        #region constructor logic

        public PracticeResetResetPasswordUnitTest1(OdbcDataSource clientDsn, OdbcDataSource serverDsn, MessageHandler handler, iQueueProcessorConfig cfgServer, iQueueProcessorConfig cfgClient) :
            base(clientDsn, serverDsn, handler, cfgServer, cfgClient)
        {
        }

        #endregion constructor logic


        protected override List<iGaldaRelMessage> CreateClientMessages()
        {
            List<iGaldaRelMessage> messages = new List<iGaldaRelMessage>();

            // The loop runs inside the using block, so the collection is fully read before the
            // connection is disposed.
            using (ClientDatabaseConnection database = GetClientDBConnection())
            {
                var db_msgs = new GaldaRelExportMessageCollection(database, 100);

                foreach (GaldaRelExportMessage msg in db_msgs)
                {
                    // Case-sensitive ordinal comparison; a null Type never matches.
                    if (msg.Type == "RSETPWD2")
                    {
                        messages.Add(msg);
                    }
                }
            }

            return messages;
        }
    }
}
