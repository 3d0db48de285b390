using System;
using System.IO;
using System.Xml.Serialization;
using GalraNo.Core;
using GalraNo.Data;
using GalraNo.GaldaRel.Contracts;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Engines;
using GalraNo.GaldaRel.Managers;
using GalraNo.GaldaRel.Messages;
using GalraNo.NextMD.Messages;
using Xunit;

namespace GalraNo.PatientPortal.Handlers.Tests
{
    // The message handlers (138) as the queue-processor framework (095) joins them, on the local database
    // of db/setup.sh: the handler assembly is registered by its file name, a queued message is dispatched
    // to the handler of its type code, and the handler writes its answer through its data layer.
    public class HandlerDispatchTests : IDisposable
    {
        private const string Dsn = "Interface58UD2";
        private const string User = "testuser";
        private const string Password = "<password>";
        private const string HandlerDll = "GalraNo.GaldaRel.MessageHandlers.dll";
        private const string PortalGuid = "A008110D-5C45-4753-A286-0C88DAD7526A";
        private const string Request = "6B0D7E21-3A44-4F0E-9C2B-0D1E2F3A4B5C";
        private const string Recall = "9E3C1A77-21B4-4D0A-8F6E-7A5B4C3D2E1F";

        private readonly TestConfig config = new TestConfig(new OdbcDataSource(Dsn, User, Password));

        public HandlerDispatchTests()
        {
            Clean();
        }

        public void Dispose()
        {
            Clean();
        }

        private static DatabaseClient Db()
        {
            return new DatabaseClient(new InstanceMgr("GalraNo.PatientPortal.Handlers.Tests"), Dsn, User, Password);
        }

        private static void Clean()
        {
            using (var db = Db())
            {
                db.ExecuteNonQuery("DELETE FROM message_queue WHERE message_type IN ('CDSC_GDL', 'RCL_RD')");
                db.ExecuteNonQuery("DELETE FROM nx_patient_recall WHERE row_id = @id", new SmartParam("@id", Recall));
                db.ExecuteNonQuery("DELETE FROM guideline_requests WHERE request_id = @id", new SmartParam("@id", Request));
            }
        }

        private MessageQueueEngine Queue(string type = "CDSC_GDL")
        {
            return new MessageQueueEngine(config, config, config, config.QueueType, config.MaxProcessingAttempts, type);
        }

        private static string Xml<T>(T contract)
        {
            using (StringWriter w = new StringWriter())
            {
                new XmlSerializer(typeof(T)).Serialize(w, contract);
                return w.ToString();
            }
        }

        private iMessageProcessor Dispatch(string type)
        {
            QueuedMessage msg = Queue(type).DeQueue(10)[0];
            iQueueProcessorConfig cfg = config;
            return Handlers()[GalraNo.NextMD.UtilityFunctions.ReplaceGuidChars(PortalGuid).ToUpper() + type].CreateObject(ref cfg, ref msg, false);
        }

        private static MessageHandlerDictionary Handlers()
        {
            MessageHandlerDictionary handlers = new MessageHandlerDictionary();
            Assert.True(handlers.LoadFromAssembly(HandlerDll));
            return handlers;
        }

        [Fact]
        public void GuidelineRequestIsTakenByItsHandlerAndStored()
        {
            Queue().EnQueue(new QueuedMessage
            {
                Type = "CDSC_GDL",
                NxPracticeId = "HT-NX-0001",
                Message = Xml(new GuidelineRequest
                {
                    RequestId = Request, AppointmentId = "APPT-HT-1", NxPracticeId = "HT-NX-0001", ResourceId = "RES-HT-1",
                    AppointmentDate = "20261215", Status = GuidelineRequestStatus.PendingCCD
                })
            });

            QueuedMessage msg = Queue().DeQueue(10)[0];
            iQueueProcessorConfig cfg = config;
            iMessageProcessor processor = Handlers()[GalraNo.NextMD.UtilityFunctions.ReplaceGuidChars(PortalGuid).ToUpper() + "CDSC_GDL"]
                .CreateObject(ref cfg, ref msg, false);

            Assert.IsType<GalraNo.GaldaRel.MessageHandlers.ClinicalDecisionMessageHandler>(processor);
            Assert.True(processor.ProcessMessageServer());
            using (var db = Db())
                Assert.Equal(1, Convert.ToInt32(db.ExecuteScalar("SELECT COUNT(*) FROM guideline_requests WHERE request_id = @id AND appt_id = 'APPT-HT-1'",
                    new SmartParam("@id", Request))));
            Assert.Empty(Queue().DeQueue(10));
        }

        [Fact]
        public void RecallReadNoticeMarksTheRecallLetterRead()
        {
            using (var db = Db())
                db.ExecuteNonQuery("INSERT INTO nx_patient_recall (row_id) VALUES (@id)", new SmartParam("@id", Recall));
            DateTime read = new DateTime(2026, 12, 1, 9, 30, 0);
            Queue("RCL_RD").EnQueue(new QueuedMessage { Type = "RCL_RD", NxPracticeId = "HT-NX-0001", Message = Xml(new PatientRecallRead { RecallId = Recall, ReadWhen = read }) });

            iMessageProcessor processor = Dispatch("RCL_RD");

            Assert.IsType<GalraNo.GaldaRel.MessageHandlers.PatientRecallReadMessageHandler>(processor);
            Assert.True(processor.ProcessMessageClient());
            using (var db = Db())
            using (var reader = db.Query("SELECT read_timestamp FROM nx_patient_recall WHERE row_id = @id", System.Data.CommandBehavior.Default, new SmartParam("@id", Recall)))
            {
                Assert.True(reader.Read());
                Assert.Equal(read, Convert.ToDateTime(reader.GetValue(0)));
            }
        }

        [Fact]
        public void EveryHandlerOfThePartIsRegisteredUnderItsTypeCode()
        {
            MessageHandlerDictionary handlers = Handlers();
            string guid = GalraNo.NextMD.UtilityFunctions.ReplaceGuidChars(PortalGuid).ToUpper();

            Assert.True(handlers.ContainsKey(guid + "RSET_PWD"));
            Assert.True(handlers.ContainsKey(guid + "APT_BOOK"));
            Assert.True(handlers.ContainsKey(guid + "PHR_REQ"));
        }
    }

    // The settings of the processor the handlers run under: the local data source and the Messages queue.
    public sealed class TestConfig : GalraNo.NextMD.Messages.QueueProcessorConfigBase
    {
        public TestConfig(OdbcDataSource dsn)
            : base(dsn, "HANDLER TEST PROCESSOR", "TEST", false)
        {
            m_QueueType = MessagesQueues.Messages;
        }
    }
}
