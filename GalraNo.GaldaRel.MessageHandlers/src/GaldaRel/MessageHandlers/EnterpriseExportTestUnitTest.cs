/*
 * Gathers the client-side input for an automated test of one message type: CreateClientMessages
 * overrides the AutomatedTestBase hook, reads export messages from the client database and keeps
 * only those of type SYNC_ENT. The constructor passes both data sources, the handler and both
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
    public sealed class EnterpriseExportTestUnitTest: AutomatedTestBase
    {

        #region Constructors //////////////////////////////////////////////////////////
        public EnterpriseExportTestUnitTest(OdbcDataSource clientDsn,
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
            
            // The connection is disposed when this block ends, so the export collection is read
            // completely inside it and only the message objects already read are returned.
            using (ClientDatabaseConnection dbClient = this.GetClientDBConnection())
            {
                GaldaRelExportMessageCollection exportMessages = new GaldaRelExportMessageCollection(dbClient,
                    100);
                foreach (GaldaRelExportMessage message in exportMessages)
                {
                    // Messages of any other type are skipped; if none match, the method returns an
                    // empty list.
                    if (message.Type == "SYNC_ENT")
                        messages.Add(message);
                } 
            }

            return messages;
        }

        #endregion ///////////////////////////////////////////////////////////////////
    }   
}
