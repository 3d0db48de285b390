/*
 * Builds a single client message for an automated test by deserializing an export message from
 * Unit Tests\LargeBroadCastCommMessage.txt under the executable's folder, instead of reading
 * queued messages from the database.
 */
using System.Collections.Generic;
using System.Data.Odbc;
using System.IO;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Messages;
using GalraNo.GaldaRel.Guardian;

namespace GalraNo.GaldaRel.MessageHandlers
{
    public sealed class LargeBroadCastCommUnitTest : AutomatedTestBase
    {
        //==========
        public LargeBroadCastCommUnitTest(OdbcDataSource clientDsn, OdbcDataSource serverDsn, MessageHandler handler, iQueueProcessorConfig cfgServer, iQueueProcessorConfig cfgClient)
            : base(clientDsn, serverDsn, handler, cfgServer, cfgClient)
        {
        }

        //==========
        protected override List<iGaldaRelMessage> CreateClientMessages()
        {
            List<iGaldaRelMessage> result = new List<iGaldaRelMessage>();

            using (ClientDatabaseConnection dc = GetClientDBConnection())
            {
                // The path is relative to the executable folder, so the file must be deployed
                // beside the binaries; if the file is missing, File.ReadAllText throws and the
                // exception leaves the method.
                string exportMessageXml = File.ReadAllText(Path.Combine(UtilityFunctions.GetExecutableFolder(), @"Unit Tests\LargeBroadCastCommMessage.txt"));
                // The explicit cast throws InvalidCastException if the deserialized object is not
                // a GaldaRelExportMessage.
                GaldaRelExportMessage exportMessage = (GaldaRelExportMessage)SerializationUtility.FromXml(ref exportMessageXml, typeof(GaldaRelExportMessage));
                result.Add(exportMessage);
            }

            return result;
        }
    }
}
