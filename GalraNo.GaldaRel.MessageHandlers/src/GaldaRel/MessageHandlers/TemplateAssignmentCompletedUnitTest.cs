/*
 * Collects this test's input messages from both ends: CreateClientMessages reads the client
 * database and CreateServerMessages the server database, each overriding an AutomatedTestBase
 * hook. Each method scans the export collection first and the import collection second over one
 * connection, so matching export messages come before matching import messages in the returned
 * list. The client side keeps only type TMP_ASGN_C, while the server side also keeps TPL_ASGN_C.
 * The constructor only forwards its arguments to the base class.
 */
using System.Collections.Generic;

using GalraNo.Configuration.Services;
using GalraNo.GaldaRel.Services;

using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Messages;
using GalraNo.GaldaRel.Configuration;

namespace GalraNo.GaldaRel.MessageHandlers
{
    public sealed class TemplateAssignmentCompletedUnitTest : AutomatedTestBase
    {
        #region Constructors //////////////////////////////////////////////////////////
        public TemplateAssignmentCompletedUnitTest(OdbcDataSource clientDsn,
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
            
            // One connection serves both collections and is disposed only after both loops have
            // finished reading.
            using (ClientDatabaseConnection dbClient = this.GetClientDBConnection())
            {
                GaldaRelExportMessageCollection exportMessages = new GaldaRelExportMessageCollection(dbClient,
                    100);
                foreach (GaldaRelExportMessage message in exportMessages)
                {
                    if (message.Type == "TMP_ASGN_C")
                        messages.Add(message);
                } 

                // Import messages are appended after all matching export messages, so the list
                // order is exports first, then imports.
                GaldaRelImportMessageCollection importMessages = new GaldaRelImportMessageCollection(dbClient,
                    100);
                foreach (GaldaRelImportMessage message in importMessages)
                {
                    if (message.Type == "TMP_ASGN_C")
                        messages.Add(message);
                } 
            }

            return messages;
        }

        protected override List<iGaldaRelMessage> CreateServerMessages()
        {
            List<iGaldaRelMessage> messages = new List<iGaldaRelMessage>();

            // Same two-pass scan as the client method, but against the server database, and with a
            // second accepted type.
            using (ClientDatabaseConnection dbClient = this.GetServerDBConnection())
            {
                GaldaRelExportMessageCollection exportMessages = new GaldaRelExportMessageCollection(dbClient,
                    100);
                foreach (GaldaRelExportMessage message in exportMessages)
                {
                    if (message.Type == "TMP_ASGN_C")
                        messages.Add(message);

                    // The two checks are separate ifs, but because the strings differ a message
                    // can match at most one, so it is added once.
                    if (message.Type == "TPL_ASGN_C")
                        messages.Add(message);
                }

                GaldaRelImportMessageCollection importMessages = new GaldaRelImportMessageCollection(dbClient,
                    100);
                foreach (GaldaRelImportMessage message in importMessages)
                {
                    if (message.Type == "TMP_ASGN_C")
                        messages.Add(message);

                    // Same pair of checks for import messages; a message of either type is added
                    // once, after all export matches.
                    if (message.Type == "TPL_ASGN_C")
                        messages.Add(message);

                }
            }

            return messages;
        }

        #endregion ///////////////////////////////////////////////////////////////////
    }   
}
