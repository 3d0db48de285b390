/*
 * Picks out export messages of type "MED-RNW-RQ" from the client database and from the server
 * database for the inherited test flow. Unlike the IMH tests, only the export collection is
 * scanned, and import messages are never read. Each method owns its connection only for the
 * duration of its using block.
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
    public sealed class NGWebMedRenewalUnitTestV2 : AutomatedTestBase
    {
        //Constructors

        public NGWebMedRenewalUnitTestV2(OdbcDataSource clientDsn, OdbcDataSource serverDsn,
                                          MessageHandler handler, iQueueProcessorConfig cfgServer, iQueueProcessorConfig cfgClient)
            : base(clientDsn, serverDsn, handler, cfgServer, cfgClient)
        {

        }

        /// <summary>
        /// Returns the client matches in the order the export collection yields them, or an empty
        /// list when none match.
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
                    // This is a whole-string ordinal match and the hyphens are part of the code,
                    // so "MED_RNW_RQ" or "med-rnw-rq" would not be selected.
                    if (oTransportMessage.Type == "MED-RNW-RQ")
                    {
                        colMessages.Add(oTransportMessage);
                    }
                }
            }

            return colMessages;
        }

        /// <summary>
        /// Applies the same filter on the server connection. The connection is disposed when the
        /// using block exits, including when an exception is thrown.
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
                    if (oTransportMessage.Type == "MED-RNW-RQ")
                    {
                        colMessages.Add(oTransportMessage);
                    }
                }
            }

            return colMessages;
        }


    }
}
