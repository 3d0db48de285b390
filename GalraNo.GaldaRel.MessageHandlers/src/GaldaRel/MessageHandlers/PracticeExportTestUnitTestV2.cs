/*
 * Supplies one fixed client message for an automated test instead of reading the client database:
 * CreateClientMessages loads an XML file stored beside the executable and deserializes it into a
 * single export message. The constructor only forwards its arguments to AutomatedTestBase.
 */
using System.Collections.Generic;
using System.IO;

using GalraNo.Configuration.Services;
using GalraNo.GaldaRel.Services;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Messages;
using GalraNo.GaldaRel.Configuration;

namespace GalraNo.GaldaRel.MessageHandlers
{
    public sealed class PracticeExportTestUnitTestV2 : AutomatedTestBase
    {

        #region Constructors //////////////////////////////////////////////////////////
        public PracticeExportTestUnitTestV2(OdbcDataSource clientDsn,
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

            // The path is resolved against the executable's folder, not the working directory;
            // File.ReadAllText throws if the file or its folder is missing.
            string messageStr = File.ReadAllText(Path.Combine(UtilityFunctions.GetExecutableFolder(), @"Unit Tests\galdarel.55.practice..xml"));
                // The explicit cast throws InvalidCastException if FromXml returns an object of
                // another type; otherwise the list holds exactly this one message.
                GaldaRelExportMessage message =
                    (GaldaRelExportMessage)SerializationUtility.FromXml(ref messageStr, typeof(GaldaRelExportMessage));
                messages.Add(message);

            return messages;
        }
   
        #endregion ///////////////////////////////////////////////////////////////////
    }
}
