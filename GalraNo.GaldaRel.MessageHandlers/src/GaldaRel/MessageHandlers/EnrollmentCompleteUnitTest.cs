/*
 * Supplies only the server-side messages for an automated ENRL_CMP test. Export messages read from
 * the server database are kept when their Type equals ENRL_CMP. CreateClientMessages is not
 * overridden, so client messages come from AutomatedTestBase.
 */
using System;
using System.Collections.Generic;
using GalraNo.GaldaRel.Messages;
using GalraNo.GaldaRel.Data;

namespace GalraNo.GaldaRel.MessageHandlers
{
    public sealed class EnrollmentCompleteUnitTest : AutomatedTestBase
    {
        //==========
        public EnrollmentCompleteUnitTest(OdbcDataSource clientDsn, OdbcDataSource serverDsn, MessageHandler handler, iQueueProcessorConfig cfgServer, iQueueProcessorConfig cfgClient)
            : base(clientDsn, serverDsn, handler, cfgServer, cfgClient)
        {
        }

        //==========
        protected override List<iGaldaRelMessage> CreateServerMessages()
        {
            List<iGaldaRelMessage> result = new List<iGaldaRelMessage>();

            using (ClientDatabaseConnection dc = GetServerDBConnection())
            {
                GaldaRelExportMessageCollection msgs = new GaldaRelExportMessageCollection(dc, 100);

                foreach (GaldaRelExportMessage msg in msgs)
                {
                    // Import messages are not read here, unlike tests that collect both exports
                    // and imports.
                    if (msg.Type == "ENRL_CMP")
                        result.Add(msg);
                }
            }

            return result;
        }
    }
}
