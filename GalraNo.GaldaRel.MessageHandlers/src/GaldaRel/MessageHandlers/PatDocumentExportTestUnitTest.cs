/*
 * Supplies client-side messages for an automated PATIENTDOC test by keeping client-database export
 * messages of that type. Server messages are left to AutomatedTestBase.
 */
using System;
using System.Collections.Generic;
using GalraNo.GaldaRel.Messages;
using GalraNo.GaldaRel.Data;

namespace GalraNo.GaldaRel.MessageHandlers
{
    public sealed class PatDocumentExportTestUnitTest : AutomatedTestBase
    {
        //==========
        public PatDocumentExportTestUnitTest(OdbcDataSource clientDsn, OdbcDataSource serverDsn, MessageHandler handler, iQueueProcessorConfig cfgServer, iQueueProcessorConfig cfgClient)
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
                    // PATIENTDOC is a different type from PATDOCV2, so this test and the PDF
                    // document test never select each other's messages.
                    if (msg.Type == "PATIENTDOC")
                        result.Add(msg);
                }
            }
            return result;
        }
    }
}
