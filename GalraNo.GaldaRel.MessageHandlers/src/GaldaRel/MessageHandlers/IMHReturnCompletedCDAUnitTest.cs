/*
 * Collects the stored transport messages whose Type is exactly "IMH_CMPL" for the shared test
 * base, once from the client database and once from the server database. Each side opens its own
 * connection, scans the export collection and then the import collection, and keeps the matches in
 * that order. The connection is released when the using block ends, before the list is returned.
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
    public sealed class IMHReturnCompletedCDAUnitTest : AutomatedTestBase
    {
        //Constructors

        public IMHReturnCompletedCDAUnitTest(OdbcDataSource clientDsn, OdbcDataSource serverDsn,
                                          MessageHandler handler, iQueueProcessorConfig cfgServer, iQueueProcessorConfig cfgClient)
            : base(clientDsn, serverDsn, handler, cfgServer, cfgClient)
        {

        }

        /// <summary>
        /// Returns the client-side matches with export messages ahead of import messages. When
        /// nothing matches, the result is an empty list, not null.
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
                    // The comparison is ordinal and covers the whole string, so "IMH_CMPLD" or
                    // "imh_cmpl" is skipped. A null Type simply compares false instead of
                    // throwing.
                    if (oTransportMessage.Type == "IMH_CMPL")
                    {
                        colMessages.Add(oTransportMessage);
                    }
                }

                GaldaRelImportMessageCollection importMessages =
                    new GaldaRelImportMessageCollection(conGaldaRel, 100);
                foreach (GaldaRelImportMessage oTransportMessage in importMessages)
                {
                    if (oTransportMessage.Type == "IMH_CMPL")
                    {
                        colMessages.Add(oTransportMessage);
                    }
                }

            }

            return colMessages;
        }

        /// <summary>
        /// Runs the same scan on the connection from GetServerDBConnection, which is held in a
        /// ClientDatabaseConnection variable. The server list is built on its own and shares no
        /// state with the client list.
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
                    if (oTransportMessage.Type == "IMH_CMPL")
                    {
                        colMessages.Add(oTransportMessage);
                    }
                }

                GaldaRelImportMessageCollection importMessages =
                    new GaldaRelImportMessageCollection(conGaldaRel, 100);
                foreach (GaldaRelImportMessage oTransportMessage in importMessages)
                {
                    if (oTransportMessage.Type == "IMH_CMPL")
                    {
                        colMessages.Add(oTransportMessage);
                    }
                }
            }

            return colMessages;
        }
    }
}
