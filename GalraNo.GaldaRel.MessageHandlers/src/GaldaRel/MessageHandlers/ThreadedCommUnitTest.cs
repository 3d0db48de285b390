/*
 * Supplies client and server message lists for an automated COMM test. The client side collects
 * COMM export messages, then every file in the FileImport folder under the executable's folder
 * deserialized as an export message, then COMM import messages. The server side collects only COMM
 * exports and imports. Messages read from files are added without any Type check.
 */
using System;
using System.Collections.Generic;
using System.Data.Odbc;
using System.IO;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Messages;
using GalraNo.GaldaRel.Guardian;

namespace GalraNo.GaldaRel.MessageHandlers
{
    public sealed class ThreadedCommUnitTest : AutomatedTestBase
    {
        //==========
        public ThreadedCommUnitTest(OdbcDataSource clientDsn, OdbcDataSource serverDsn, MessageHandler handler, iQueueProcessorConfig cfgServer, iQueueProcessorConfig cfgClient)
            : base(clientDsn, serverDsn, handler, cfgServer, cfgClient)
        {
        }

        //==========
        protected override List<iGaldaRelMessage> CreateClientMessages()
        {
            List<iGaldaRelMessage> result = new List<iGaldaRelMessage>();

            using (ClientDatabaseConnection dc = GetClientDBConnection())
            {
                GaldaRelExportMessageCollection msgs = new GaldaRelExportMessageCollection(dc, 100);

                foreach (GaldaRelExportMessage msg in msgs)
                {
                    if (msg.Type == "COMM")
                        result.Add(msg);
                }

                // If the FileImport folder is missing, GetFiles throws and the whole method fails;
                // an empty folder adds nothing.
                DirectoryInfo di = new DirectoryInfo(Path.Combine(UtilityFunctions.GetExecutableFolder(), "FileImport"));
                FileInfo[] files = di.GetFiles();
                // Files are added in the order GetFiles returns them, and that order is not
                // guaranteed to be sorted.
                foreach (FileInfo file in files)
                {
                    string msgXML = File.ReadAllText(file.FullName);
                    // Every file must hold an XML-serialized export message; a file that does not
                    // fails the parse or the cast and ends the method.
                    GaldaRelExportMessage msgimport = (GaldaRelExportMessage)SerializationUtility.FromXml(ref msgXML, typeof(GaldaRelExportMessage));
                    result.Add(msgimport);
                }

                GaldaRelImportMessageCollection msgs2 = new GaldaRelImportMessageCollection(dc, 100);

                foreach (GaldaRelImportMessage msg in msgs2)
                {
                    if (msg.Type == "COMM")
                        result.Add(msg);
                }
            }

            return result;
        }

        //==========
        protected override List<iGaldaRelMessage> CreateServerMessages()
        {
            List<iGaldaRelMessage> result = new List<iGaldaRelMessage>();

            // The server side has no file import step, only the database exports and imports.
            using (ClientDatabaseConnection dc = GetServerDBConnection())
            {
                GaldaRelExportMessageCollection msgs = new GaldaRelExportMessageCollection(dc, 100);

                foreach (GaldaRelExportMessage msg in msgs)
                {
                    if (msg.Type == "COMM")
                        result.Add(msg);
                }

                GaldaRelImportMessageCollection msgs2 = new GaldaRelImportMessageCollection(dc, 100);

                foreach (GaldaRelImportMessage msg in msgs2)
                {
                    if (msg.Type == "COMM")
                        result.Add(msg);
                }
            }

            return result;
        }
    }
}
