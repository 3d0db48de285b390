/*
 * Supplies server-side messages for an automated PATDOCV2 test. Export messages and then import
 * messages from the server database are kept when their Type is PATDOCV2. Client messages are left
 * to AutomatedTestBase.
 */
using System;
using System.Collections.Generic;
using GalraNo.GaldaRel.Messages;
using GalraNo.GaldaRel.Data;

namespace GalraNo.GaldaRel.MessageHandlers
{
    public sealed class PDFPatDocumentExportTestUnitTest : AutomatedTestBase
    {
        //==========
        public PDFPatDocumentExportTestUnitTest(OdbcDataSource clientDsn, OdbcDataSource serverDsn, MessageHandler handler, iQueueProcessorConfig cfgServer, iQueueProcessorConfig cfgClient)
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
                    if (msg.Type == "PATDOCV2")
                        result.Add(msg);
                }

                // Imports are appended after exports, so any caller that reads the list by
                // position sees the exports first.
                GaldaRelImportMessageCollection msgs2 = new GaldaRelImportMessageCollection(dc, 100);

                foreach (GaldaRelImportMessage msg in msgs2)
                {
                    if (msg.Type == "PATDOCV2")
                        result.Add(msg);
                }
            }

            return result;
        }
    }
}
