/*
 * Selects export messages typed "NGGRANT" from the client and server databases for the shared test
 * base. Each method opens its own connection and filters the export collection only. It returns
 * the matches once the using block has closed that connection.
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
    public sealed class NGWebPersonGrantUnitTestV2 : AutomatedTestBase
    {
        //Constructors

        public NGWebPersonGrantUnitTestV2(OdbcDataSource clientDsn, OdbcDataSource serverDsn,
                                          MessageHandler handler, iQueueProcessorConfig cfgServer, iQueueProcessorConfig cfgClient)
            : base(clientDsn, serverDsn, handler, cfgServer, cfgClient)
        {

        }

        /// <summary>
        /// Builds the client-side list. Import messages are not read, so an import-side message of
        /// this type is never returned.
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
                    // The match is exact and case-sensitive: "NGGRANTX" or "nggrant" is skipped,
                    // and a null Type yields false without throwing.
                    if (oTransportMessage.Type == "NGGRANT")
                    {
                        colMessages.Add(oTransportMessage);
                    }
                }
            }

            return colMessages;
        }

        /// <summary>
        /// Server-side counterpart over GetServerDBConnection. An empty result is an empty list,
        /// not null, and no state is shared with the client method.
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
                    if (oTransportMessage.Type == "NGGRANT")
                    {
                        colMessages.Add(oTransportMessage);
                    }
                }
            }

            return colMessages;
        }


    }
}
