/*
 * Supplies only the client-side messages for an automated ENRL test by keeping client-database
 * export messages typed ENRL. Server messages are left to AutomatedTestBase, because only
 * CreateClientMessages is overridden.
 */
using System;
using System.Collections.Generic;
using GalraNo.GaldaRel.Messages;
using GalraNo.GaldaRel.Data;

namespace GalraNo.GaldaRel.MessageHandlers
{
    public sealed class EnrollmentUnitTest : AutomatedTestBase
    {
        //==========
        public EnrollmentUnitTest(OdbcDataSource clientDsn, OdbcDataSource serverDsn, MessageHandler handler, iQueueProcessorConfig cfgServer, iQueueProcessorConfig cfgClient)
            : base(clientDsn, serverDsn, handler, cfgServer, cfgClient)
        {
        }

        //==========
        protected override List<iGaldaRelMessage> CreateClientMessages()
        {
            List<iGaldaRelMessage> result = new List<iGaldaRelMessage>();

            using (ClientDatabaseConnection dc = GetClientDBConnection())
            {
                GaldaRelExportMessageCollection msgs = new GaldaRelExportMessageCollection(dc, 100);

                foreach (GaldaRelExportMessage msg in msgs)
                {
                    // This is an exact, case-sensitive match, so a message typed ENRL_CMP does not
                    // match ENRL.
                    if (msg.Type == "ENRL")
                        result.Add(msg);
                }
            }
            return result;
        }
    }
}
