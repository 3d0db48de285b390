/*
 * Collects messages of type "IMH_CMPLD" from both the client and the server database for the
 * inherited test flow. For each side a connection is opened, and every export message and then
 * every import message is checked against the type code. The matches go into one list. The using
 * block disposes the connection on normal exit and on exceptions alike.
 */
using System;
using System.Collections.Generic;
using GalraNo.GaldaRel.Contracts;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Engines;
using GalraNo.GaldaRel.Messages;
using GalraNo.GaldaRel.Messages.Access;
using GalraNo.GaldaRel.Messages.Security;

namespace GalraNo.GaldaRel.MessageHandlers
{
    public sealed class IMHReturnCompletedDocumentUnitTest : AutomatedTestBase
    {
        //Constructors

        public IMHReturnCompletedDocumentUnitTest(OdbcDataSource clientDsn, OdbcDataSource serverDsn,
                                          MessageHandler handler, iQueueProcessorConfig cfgServer, iQueueProcessorConfig cfgClient)
            : base(clientDsn, serverDsn, handler, cfgServer, cfgClient)
        {

        }

        /// <summary>
        /// Builds the client list. A match from the export collection always comes before a match
        /// from the import collection, however the two are stored.
        /// </summary>
        protected override List<iGaldaRelMessage> CreateClientMessages()
        {
            List<iGaldaRelMessage> colMessages = new List<iGaldaRelMessage>();

            using (ClientDatabaseConnection conGaldaRel = GetClientDBConnection())
            {
                GaldaRelExportMessageCollection colTransportMessages =
                    new GaldaRelExportMessageCollection(conGaldaRel, 100);
                foreach (GaldaRelExportMessage oTransportMessage in colTransportMessages)
                {
                    // Only an exact match passes. A Type of "IMH_CMPL" is not caught here even
                    // though it is a prefix; IMHReturnCompletedCDAUnitTest selects that code.
                    if (oTransportMessage.Type == "IMH_CMPLD")
                    {
                        colMessages.Add(oTransportMessage);
                    }
                }

                GaldaRelImportMessageCollection importMessages =
                    new GaldaRelImportMessageCollection(conGaldaRel, 100);
                foreach (GaldaRelImportMessage oTransportMessage in importMessages)
                {
                    if (oTransportMessage.Type == "IMH_CMPLD")
                    {
                        colMessages.Add(oTransportMessage);
                    }
                }

            }

            return colMessages;
        }

        /// <summary>
        /// Runs the same two scans against the server connection. An empty database or no matching
        /// messages yields an empty list, never null.
        /// </summary>
        protected override List<iGaldaRelMessage> CreateServerMessages()
        {
            List<iGaldaRelMessage> colMessages = new List<iGaldaRelMessage>();

            using (ClientDatabaseConnection conGaldaRel = GetServerDBConnection())
            {
                GaldaRelExportMessageCollection colTransportMessages =
                    new GaldaRelExportMessageCollection(conGaldaRel, 100);
                foreach (GaldaRelExportMessage oTransportMessage in colTransportMessages)
                {
                    if (oTransportMessage.Type == "IMH_CMPLD")
                    {
                        colMessages.Add(oTransportMessage);
                    }
                }

                // Import messages are read on the same connection as the exports, so both
                // collections have to be walked before the using block closes it.
                GaldaRelImportMessageCollection importMessages =
                    new GaldaRelImportMessageCollection(conGaldaRel, 100);
                foreach (GaldaRelImportMessage oTransportMessage in importMessages)
                {
                    if (oTransportMessage.Type == "IMH_CMPLD")
                    {
                        colMessages.Add(oTransportMessage);
                    }
                }
            }

            return colMessages;
        }
    }
}
