using System;
using System.IO;
using System.Xml.Serialization;
using GalraNo.Core;
using GalraNo.Core.Logging;
using GalraNo.Data;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.InstantMedicalHistory;
using GalraNo.GaldaRel.Messages;
using GalraNo.NextMD.Data;
using GalraNo.NextMD.Messages;
using Xunit;

namespace GalraNo.PatientPortal.Handlers.Tests
{
    // A completed questionnaire (IMH_CMPLD) coming back to the site, handed to its 138 handler as the
    // queue processor hands it, on the local database of db/setup.sh (a 5.8 database, so not the 5.4 path).
    public class IMHImportLoggingTests : IDisposable
    {
        private const string Dsn = "Interface58UD2";
        private const string User = "testuser";
        private const string Password = "<password>";
        private const string HandlerDll = "GalraNo.GaldaRel.MessageHandlers.dll";
        private const string PortalGuid = "A008110D-5C45-4753-A286-0C88DAD7526A";
        private const string Practice = "IMHLOGP";

        private readonly TestConfig config = new TestConfig(new OdbcDataSource(Dsn, User, Password));
        private readonly bool logTrace = Logger.LevelSettings.LogTrace;
        private readonly bool logSQL = Logger.LevelSettings.LogSQL;

        public IMHImportLoggingTests()
        {
            Clean();
        }

        public void Dispose()
        {
            Logger.LevelSettings.LogTrace = logTrace;
            Logger.LevelSettings.LogSQL = logSQL;
            Clean();
        }

        private static void Clean()
        {
            using (var db = new DatabaseClient(new InstanceMgr("GalraNo.PatientPortal.Handlers.Tests"), Dsn, User, Password))
                db.ExecuteNonQuery("DELETE FROM portal_message WHERE nx_practice_id = @p", new SmartParam("@p", Practice));
        }

        [Fact]
        public void QuestionnaireImportLeavesTraceAndSqlLoggingAsTheyWere()
        {
            Logger.LevelSettings.LogTrace = false;
            Logger.LevelSettings.LogSQL = false;
            GaldaRelImportMessage msg = new GaldaRelImportMessage { Type = "IMH_CMPLD", MessageTypeGUID = PortalGuid, NXPracticeGUID = Practice };
            using (StringWriter w = new StringWriter())
            {
                new XmlSerializer(typeof(NGWebQuestionnaireState)).Serialize(w, new NGWebQuestionnaireState { NXPracticeID = Practice, NXPatientID = "IMHLOG-PATIENT", Complaint = "Back Pain" });
                msg.Message = w.ToString();
            }
            iGaldaRelMessage queued;
            using (ClientDatabaseConnection cdb = new ClientDatabaseConnection(new OdbcDataSource(Dsn, User, Password)))
            {
                Assert.True(msg.Save(cdb, null));
                queued = new GaldaRelImportMessageCollection(cdb, 0, new[] { "IMH_CMPLD" }).Find(m => m.Id == msg.Id);
            }
            MessageHandlerDictionary handlers = new MessageHandlerDictionary();
            Assert.True(handlers.LoadFromAssembly(HandlerDll));
            iQueueProcessorConfig cfg = config;

            handlers[GalraNo.NextMD.UtilityFunctions.ReplaceGuidChars(PortalGuid).ToUpper() + "IMH_CMPLD"].CreateObject(ref cfg, ref queued, false).ProcessMessageClient();

            Assert.False(Logger.LevelSettings.LogTrace);
            Assert.False(Logger.LevelSettings.LogSQL);
        }
    }
}
