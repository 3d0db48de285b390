/*
 * Gathers the client-side input for an automated test of one message type: CreateClientMessages
 * overrides the AutomatedTestBase hook, reads export messages from the client database and keeps
 * only those of type SYNC_LOCS. The constructor passes both data sources, the handler and both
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
    public sealed class LocationExportTestUnitTest : AutomatedTestBase
    {
        
        #region Constructors //////////////////////////////////////////////////////////
        public LocationExportTestUnitTest(OdbcDataSource clientDsn,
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
            
            // The using block disposes the connection once the loop ends, so all filtering happens
            // while it is open and only the chosen message objects are returned.
            using (ClientDatabaseConnection dbClient = this.GetClientDBConnection())
            {
                GaldaRelExportMessageCollection exportMessages = new GaldaRelExportMessageCollection(dbClient,
                    100);
                foreach (GaldaRelExportMessage message in exportMessages)
                {
                    // Any other type is skipped; with no match the returned list is empty rather
                    // than null.
                    if (message.Type == "SYNC_LOCS")
                        messages.Add(message);
                } 
            }

            return messages;
        }

        #endregion ///////////////////////////////////////////////////////////////////
    }   
}
