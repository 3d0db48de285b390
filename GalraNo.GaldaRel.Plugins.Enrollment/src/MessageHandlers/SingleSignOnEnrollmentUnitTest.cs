/*
 * Supplies the client-side messages for the automated single sign-on enrollment test. It reads
 * export messages on a client connection and keeps only those of type SSO_ENROL, the type that
 * SingleSignOnEnrollment is registered under.
 */
using System;
using System.Collections.Generic;
using GalraNo.GaldaRel.Messages;
using GalraNo.GaldaRel.Data;

namespace GalraNo.GaldaRel.MessageHandlers
{
    public sealed class SingleSignOnEnrollmentUnitTest : AutomatedTestBase
    {
        public SingleSignOnEnrollmentUnitTest(OdbcDataSource clientDsn, OdbcDataSource serverDsn, MessageHandler handler, iQueueProcessorConfig cfgServer, iQueueProcessorConfig cfgClient) :
            base(clientDsn, serverDsn, handler, cfgServer, cfgClient)
        {

        }

        protected override List<iGaldaRelMessage> CreateClientMessages()
        {
            List<iGaldaRelMessage> msgues = new List<iGaldaRelMessage>();

            using (ClientDatabaseConnection cdb = GetClientDBConnection())
            {
                GaldaRelExportMessageCollection messages = new GaldaRelExportMessageCollection(cdb, 100);
                // Messages of any other type are dropped, so when none match, an empty list is
                // returned.
                foreach (GaldaRelExportMessage msg in messages)
                    if (msg.Type == "SSO_ENROL")
                        msgues.Add(msg);
            }

            return msgues;
        }
    }
}
