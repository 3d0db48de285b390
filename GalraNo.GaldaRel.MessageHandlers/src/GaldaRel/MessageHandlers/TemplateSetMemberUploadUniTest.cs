/*
 * Collects this test's input messages from both ends: CreateClientMessages reads the client
 * database and CreateServerMessages the server database, each overriding an AutomatedTestBase
 * hook. Both keep only messages of type TPL_MBR_UP and scan the export collection before the
 * import collection, so export matches precede import matches in each returned list. The
 * constructor just forwards its arguments to the base class.
 */
using System.Collections.Generic;

using GalraNo.Configuration.Services;
using GalraNo.GaldaRel.Services;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Messages;
using GalraNo.GaldaRel.Configuration;
namespace GalraNo.GaldaRel.MessageHandlers
{
    public sealed class TemplateSetMemberUploadUniTest : AutomatedTestBase 
    {
        
        #region Constructors //////////////////////////////////////////////////////////
        public TemplateSetMemberUploadUniTest(OdbcDataSource clientDsn,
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
            
            // One connection serves both collections and is disposed only after both loops, so all
            // messages are read while it is open.
            using (ClientDatabaseConnection dbClient = this.GetClientDBConnection())
            {
                GaldaRelExportMessageCollection exportMessages = new GaldaRelExportMessageCollection(dbClient,
                    100);
                foreach (GaldaRelExportMessage message in exportMessages)
                {
                    if (message.Type == "TPL_MBR_UP")
                        messages.Add(message);
                } 

                // Import matches are appended after the export matches.
                GaldaRelImportMessageCollection importMessages = new GaldaRelImportMessageCollection(dbClient,
                    100);
                foreach (GaldaRelImportMessage message in importMessages)
                {
                    if (message.Type == "TPL_MBR_UP")
                        messages.Add(message);
                } 
            }

            return messages;
        }

        protected override List<iGaldaRelMessage> CreateServerMessages()
        {
            List<iGaldaRelMessage> messages = new List<iGaldaRelMessage>();

            // Same export-then-import scan as the client method, run against the server database
            // with the same type filter.
            using (ClientDatabaseConnection dbClient = this.GetServerDBConnection())
            {
                GaldaRelExportMessageCollection exportMessages = new GaldaRelExportMessageCollection(dbClient,
                    100);
                foreach (GaldaRelExportMessage message in exportMessages)
                {
                    if (message.Type == "TPL_MBR_UP")
                        messages.Add(message);
                }

                GaldaRelImportMessageCollection importMessages = new GaldaRelImportMessageCollection(dbClient,
                    100);
                foreach (GaldaRelImportMessage message in importMessages)
                {
                    // If neither collection holds a message of this type, an empty list is
                    // returned.
                    if (message.Type == "TPL_MBR_UP")
                        messages.Add(message);
                }
            }

            return messages;
        }

        #endregion ///////////////////////////////////////////////////////////////////
    }   
}
