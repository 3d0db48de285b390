/*
 * Gathers the client-side input for an automated test of one message type: CreateClientMessages
 * overrides the AutomatedTestBase hook, reads export messages from the client database and keeps
 * only those of type SYNC_PRACT. The constructor passes both data sources, the handler and both
 * queue-processor configurations to the base class unchanged.
 */
using System.Collections.Generic;

using GalraNo.Configuration.Services;
using GalraNo.GaldaRel.Services;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Messages;
using GalraNo.GaldaRel.Configuration;
namespace GalraNo.GaldaRel.MessageHandlers
{
    public sealed class PracticeExportTestUnitTest: AutomatedTestBase
    {

        #region Constructors //////////////////////////////////////////////////////////
        public PracticeExportTestUnitTest(OdbcDataSource clientDsn,
                OdbcDataSource serverDsn,
                MessageHandler handler,
                iQueueProcessorConfig cfgServer,
                iQueueProcessorConfig cfgClient)

            : base(clientDsn, serverDsn, handler, cfgServer, cfgClient)
        {
            
        }
        #endregion ///////////////////////////////////////////////////////////////////
        
        #region Protected Methods /////////////////////////////////////////////////////
        protected override List<iGaldaRelMessage> CreateClientMessages()
        {
            List<iGaldaRelMessage> messages = new List<iGaldaRelMessage>();
            
            // The connection lives only for this block, so the export collection is enumerated
            // fully before disposal and only the message objects already read are kept.
            using (ClientDatabaseConnection dbClient = this.GetClientDBConnection())
            {
                GaldaRelExportMessageCollection exportMessages = new GaldaRelExportMessageCollection(dbClient,
                    100);
                foreach (GaldaRelExportMessage message in exportMessages)
                {
                    // Messages whose type differs are skipped; if none match, an empty list is
                    // returned.
                    if (message.Type == "SYNC_PRACT")
                        messages.Add(message);
                } 
            }

            return messages;
        }

        #endregion ///////////////////////////////////////////////////////////////////
    }   
}
