/*
 * Builds the client-side test input from a saved XML file instead of a database: the file is read
 * from a "Unit Tests" folder under the executable's folder and deserialized into one
 * GaldaRelExportMessage.
 */
using System.IO;
using GalraNo.GaldaRel.CoverageTestBase.Data;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Messages;
using System.Collections.Generic;
using System.Diagnostics.CodeAnalysis;

namespace GalraNo.GaldaRel.MessageHandlers
{
    [ExcludeFromCodeCoverage]
    public sealed class ApptCancelReasonExportTestUnitTest2 : AutomatedTestBase
    {
        #region constructor logic

        public ApptCancelReasonExportTestUnitTest2(OdbcDataSource clientDsn, OdbcDataSource serverDsn, MessageHandler handler, iQueueProcessorConfig cfgServer, iQueueProcessorConfig cfgClient) :
            base(clientDsn, serverDsn, handler, cfgServer, cfgClient)
        {
        }

        #endregion constructor logic

        protected override List<iGaldaRelMessage> CreateClientMessages()
        {
            List<iGaldaRelMessage> messages = new List<iGaldaRelMessage>();

            // The whole file is read into one string; the relative path uses a backslash
            // separator.
            string value = File.ReadAllText(Path.Combine(UtilityFunctions.GetExecutableFolder(), @"Unit Tests\Sync.Apt.Cancel.Reason.xml"));
            // A missing file or XML that does not map to GaldaRelExportMessage makes this method
            // throw.
            GaldaRelExportMessage msg = (GaldaRelExportMessage)SerializationUtility.FromXml(ref value, typeof(GaldaRelExportMessage));

            // When no exception occurs, the returned list holds exactly this one message.
            messages.Add(msg);

            return messages;
        }
    }
}
