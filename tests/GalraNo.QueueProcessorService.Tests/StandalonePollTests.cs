using System;
using System.Diagnostics;
using System.IO;
using GalraNo.Core;
using GalraNo.Data;
using GalraNo.GaldaRel;
using GalraNo.GaldaRel.Attributes;
using GalraNo.GaldaRel.Contracts;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Engines;
using GalraNo.GaldaRel.Messages;
using GalraNo.NextMD.Messages;
using Xunit;

namespace GalraNo.QueueProcessorService.Tests
{
    // The queue-processor service (153) started as "/standalone" on the local database of db/setup.sh
    // (DSN Interface58UD2, tables message_queue and configuration_options): the plug-ins listed in
    // QueueProcessor.Plugins.txt beside the executable run for the data sources of its configuration
    // file (GaldaRelServices.dat), and one poll hands each queued message to its handler.
    public class StandalonePollTests : IDisposable
    {
        internal const string Dsn = "Interface58UD2";
        internal const string User = "testuser";
        internal const string Password = "<password>";
        internal const string PingType = "QPSTESTPING";
        internal const string AnswerType = "QPSTESTPONG";

        private static readonly string Folder = AppDomain.CurrentDomain.BaseDirectory;

        public StandalonePollTests()
        {
            Clean();
            // The test processor is enabled for this machine, as the configuration screens save it.
            using (var db = Db())
                db.ExecuteNonQuery("INSERT INTO configuration_options (app_name, instance_name, key_name, option_value) VALUES (@app, @instance, 'ENABLED', 'True')",
                    new SmartParam("@app", PingQueueConfig.ProcessorName), new SmartParam("@instance", Environment.MachineName));
            File.WriteAllText(Path.Combine(Folder, "GaldaRelServices.dat"),
                "<config><dsns><dsn name=\"" + Dsn + "\" uid=\"" + User + "\" pwd=\"" + System.Security.SecurityElement.Escape(Password) + "\" is_production=\"true\" /></dsns></config>");
        }

        public void Dispose()
        {
            Clean();
            File.Delete(Path.Combine(Folder, "GaldaRelServices.dat"));
            File.Delete(Path.Combine(Folder, "QueueProcessor.Plugins.txt"));
        }

        private static DatabaseClient Db()
        {
            return new DatabaseClient(new InstanceMgr("GalraNo.QueueProcessorService.Tests"), Dsn, User, Password);
        }

        private static void Clean()
        {
            using (var db = Db())
            {
                db.ExecuteNonQuery("DELETE FROM message_queue WHERE message_type IN (@ping, @pong)", new SmartParam("@ping", PingType), new SmartParam("@pong", AnswerType));
                db.ExecuteNonQuery("DELETE FROM configuration_options WHERE app_name = @app", new SmartParam("@app", PingQueueConfig.ProcessorName));
            }
        }

        private static MessageQueueEngine Queue(string type)
        {
            PingQueueConfig cfg = new PingQueueConfig(new OdbcDataSource(Dsn, User, Password), Environment.MachineName);
            return new MessageQueueEngine(cfg, cfg, cfg, MessagesQueues.Messages, 0, type);
        }

        private static void EnqueuePing(string text)
        {
            Queue(PingType).EnQueue(new QueuedMessage { Type = PingType, MessageTypeGUID = PingHandler.TypeGuid, NxPracticeId = "0001",
                Message = "<?xml version=\"1.0\"?><PingContract><Text>" + text + "</Text></PingContract>" });
        }

        private static int RunStandalone()
        {
            ProcessStartInfo psi = new ProcessStartInfo("mono", "\"" + Path.Combine(Folder, "GalraNo.GaldaRel.QueueProcessorService.exe") + "\" /standalone");
            psi.UseShellExecute = false;
            psi.WorkingDirectory = Folder;
            using (Process p = Process.Start(psi))
            {
                Assert.True(p.WaitForExit(120000), "the standalone poll did not end");
                return p.ExitCode;
            }
        }

        [Fact]
        public void StandalonePollHandsTheQueuedMessageToItsHandlerAndWritesItsAnswer()
        {
            File.WriteAllText(Path.Combine(Folder, "QueueProcessor.Plugins.txt"), Path.GetFileName(typeof(PingQueueProcessor).Assembly.Location));
            EnqueuePing("hello");

            Assert.Equal(0, RunStandalone());

            Assert.Empty(Queue(PingType).DeQueue(10));
            QueuedMessage[] answers = Queue(AnswerType).DeQueue(10);
            Assert.Single(answers);
            Assert.Equal("hello", answers[0].Message);
        }

        [Fact]
        public void PluginMissingFromTheProgramFolderRunsNothingAndTheMessageStaysQueued()
        {
            File.WriteAllText(Path.Combine(Folder, "QueueProcessor.Plugins.txt"), "GalraNo.QueueProcessorService.Tests.Missing.dll");
            EnqueuePing("hello");

            Assert.Equal(0, RunStandalone());

            Assert.Single(Queue(PingType).DeQueue(10));
            Assert.Empty(Queue(AnswerType).DeQueue(10));
        }
    }

    // The test plug-in's settings: read from configuration_options of its data source, no repository.
    [Serializable]
    public class PingQueueConfig : GalraNo.NextMD.Messages.QueueProcessorConfigBase
    {
        public const string ProcessorName = "QUEUE SERVICE TEST PROCESSOR";

        public PingQueueConfig(OdbcDataSource dsn, string instanceName)
            : base(dsn, ProcessorName, instanceName, false)
        {
            m_QueueType = MessagesQueues.Messages;
        }
    }

    // The test plug-in: on each poll it hands its queued messages to the handlers of its own assembly.
    [GlobalizedName("QueueServiceTestProcessor", typeof(PingQueueConfig))]
    [QueueProcessorConfigClass(typeof(PingQueueConfig))]
    public class PingQueueProcessor : QueueProcessorWithMessageHandlersBase<PingQueueConfig>
    {
        public PingQueueProcessor(OdbcDataSource dsn, string instanceName)
            : base(dsn, new PingQueueConfig(dsn, instanceName))
        {
            Handlers.LoadFromAssembly(Path.GetFileName(GetType().Assembly.Location));
        }

        protected override string HandleMessageProcessing()
        {
            foreach (QueuedMessage queued in Queue.DeQueue(10, new[] { StandalonePollTests.PingType }))
            {
                QueuedMessage msg = queued;
                iQueueProcessorConfig cfg = Config;
                string key = GalraNo.NextMD.UtilityFunctions.ReplaceGuidChars(msg.MessageTypeGUID.Trim().ToUpper()) + msg.Type.Trim().ToUpper();
                iMessageProcessor processor = Handlers[key].CreateObject(ref cfg, ref msg, false);
                if (!processor.ProcessMessageServer())
                    return processor.LastErrorMsg;
            }
            return string.Empty;
        }
    }

    public class PingContract
    {
        public string Text { get; set; }
    }

    // The handler's data layer: writes the answer back to the local queue.
    public class PingData
    {
        private readonly ISession m_Session;
        private readonly IConfigurationProvider m_ConfigProvider;
        private readonly ISessionProvider m_SessionProvider;

        public PingData(ISession session, IConfigurationProvider configProvider, ISessionProvider sessionState)
        {
            m_Session = session;
            m_ConfigProvider = configProvider;
            m_SessionProvider = sessionState;
        }

        public bool Save(PingContract contract)
        {
            new MessageQueueEngine(m_Session, m_ConfigProvider, m_SessionProvider, MessagesQueues.Messages, 0)
                .EnQueue(new QueuedMessage { Type = StandalonePollTests.AnswerType, NxPracticeId = "0001", Message = contract.Text });
            return true;
        }
    }

    [MessageProcessorClass(StandalonePollTests.PingType, PingHandler.TypeGuid, "Queue service test ping", "A message the service tests queue", true, true, MessagePriority.Normal)]
    [MessageProcessorClassVersion("", "GalraNo.QueueProcessorService.Tests.PingHandler")]
    public sealed class PingHandler : QueuedMessageProcessorBase<PingContract, PingData>
    {
        public const string TypeGuid = "6E0C2B1F-93D4-4C5A-B8E2-1F7A3D9C4B60";

        public PingHandler(ref iQueueProcessorConfig cfg, ref QueuedMessage msg, bool isPartOfBulkMessage)
            : base(ref cfg, ref msg, isPartOfBulkMessage)
        { }
    }
}
