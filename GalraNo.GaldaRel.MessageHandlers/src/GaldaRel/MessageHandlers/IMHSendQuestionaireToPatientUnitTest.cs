/*
 * Selects messages typed "SEND_IMH" for the shared test base, reading the client and server
 * databases separately. Each method fills a new list from the export collection first and the
 * import collection second, filtering each item by its Type string. The using block then disposes
 * the connection. Nothing is cached between calls, so every call reads the database again.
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
    public sealed class IMHSendQuestionaireToPatientUnitTest : AutomatedTestBase
    {
        //Constructors

        public IMHSendQuestionaireToPatientUnitTest(OdbcDataSource clientDsn, OdbcDataSource serverDsn,
                                          MessageHandler handler, iQueueProcessorConfig cfgServer, iQueueProcessorConfig cfgClient)
            : base(clientDsn, serverDsn, handler, cfgServer, cfgClient)
        {

        }

        /// <summary>
        /// Client side: opens GetClientDBConnection, filters both collections and returns the
        /// combined matches, with exports first.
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
                    // String equality in C# is ordinal and case-sensitive, so only the exact code
                    // "SEND_IMH" passes; a null Type compares false.
                    if (oTransportMessage.Type == "SEND_IMH")
                    {
                        colMessages.Add(oTransportMessage);
                    }
                }
                // The import scan reuses the connection that is still open. Moving it below the
                // using block would place it outside that connection's lifetime.
                GaldaRelImportMessageCollection importMessages =
                      new GaldaRelImportMessageCollection(conGaldaRel, 100);
                foreach (GaldaRelImportMessage oTransportMessage in importMessages)
                {
                    if (oTransportMessage.Type == "SEND_IMH")
                    {
                        colMessages.Add(oTransportMessage);
                    }
                }
            }
            return colMessages;
        }

        /// <summary>
        /// Server side: the same filter runs over GetServerDBConnection, which is stored in a
        /// ClientDatabaseConnection variable. Its list is independent of the client one.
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
                    if (oTransportMessage.Type == "SEND_IMH")
                    {
                        colMessages.Add(oTransportMessage);
                    }
                }
                GaldaRelImportMessageCollection importMessages =
                      new GaldaRelImportMessageCollection(conGaldaRel, 100);
                foreach (GaldaRelImportMessage oTransportMessage in importMessages)
                {
                    if (oTransportMessage.Type == "SEND_IMH")
                    {
                        colMessages.Add(oTransportMessage);
                    }
                }
            }

            return colMessages;
        }
    }
}
