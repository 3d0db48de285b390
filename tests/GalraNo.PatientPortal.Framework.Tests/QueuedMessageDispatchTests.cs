using System;
using System.Collections.Generic;
using System.IO;
using GalraNo.Core;
using GalraNo.Data;
using GalraNo.GaldaRel.Attributes;
using GalraNo.GaldaRel.Contracts;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Engines;
using GalraNo.GaldaRel.Messages;
using GalraNo.NextMD.Messages;
using Xunit;

namespace GalraNo.PatientPortal.Framework.Tests
{
    // The queue-processor framework (095) on the local database of db/setup.sh (DSN Interface58UD2,
    // table message_queue): a message handler assembly is registered by its file name, a queued
    // message of the local queue is dispatched to the handler of its type code, and the handler's
    // data layer gets the message's contract.
    public class QueuedMessageDispatchTests : IDisposable
    {
        internal const string Dsn = "Interface58UD2";
        private const string User = "testuser";
        private const string Password = "<password>";
        internal const string TypeCode = "FWTESTPING";

        private readonly TestConfig config;

        public QueuedMessageDispatchTests()
        {
            config = new TestConfig(new OdbcDataSource(Dsn, User, Password));
            PingData.Saved.Clear();
            Clean();
        }

        public void Dispose()
        {
            Clean();
        }

        private static void Clean()
        {
            using (var db = new DatabaseClient(new InstanceMgr("GalraNo.PatientPortal.Framework.Tests"), Dsn, User, Password))
                db.ExecuteNonQuery("DELETE FROM message_queue WHERE message_type = @type", new SmartParam("@type", TypeCode));
        }

        private MessageQueueEngine Queue()
        {
            return new MessageQueueEngine(config, config, config, config.QueueType, config.MaxProcessingAttempts, TypeCode);
        }

        private static QueuedMessage Ping(string text)
        {
            return new QueuedMessage { Type = TypeCode, NxPracticeId = "0001", Message = "<?xml version=\"1.0\"?><PingContract><Text>" + text + "</Text></PingContract>" };
        }

        private MessageHandler Handler(MessageHandlerDictionary handlers, QueuedMessage msg)
        {
            return handlers[GalraNo.NextMD.UtilityFunctions.ReplaceGuidChars(PingProcessor.TypeGuid).ToUpper() + msg.Type];
        }

        [Fact]
        public void QueuedMessageIsDispatchedToTheRegisteredHandlerAndRemoved()
        {
            Queue().EnQueue(Ping("hello"));

            MessageHandlerDictionary handlers = new MessageHandlerDictionary();
            Assert.True(handlers.LoadFromAssembly(Path.GetFileName(typeof(PingProcessor).Assembly.Location)));

            QueuedMessage[] waiting = Queue().DeQueue(10);
            Assert.Single(waiting);
            QueuedMessage msg = waiting[0];
            iQueueProcessorConfig cfg = config;
            iMessageProcessor processor = Handler(handlers, msg).CreateObject(ref cfg, ref msg, false);

            Assert.IsType<PingProcessor>(processor);
            Assert.True(processor.ProcessMessageServer());
            Assert.Equal(new[] { "hello" }, PingData.Saved.ToArray());
            Assert.Empty(Queue().DeQueue(10));
        }

        [Fact]
        public void MessageTheHandlerCannotReadStaysQueuedWithAFailedAttempt()
        {
            QueuedMessage bad = Ping("x");
            bad.Message = "not xml";
            Queue().EnQueue(bad);

            MessageHandlerDictionary handlers = new MessageHandlerDictionary();
            handlers.LoadFromAssembly(Path.GetFileName(typeof(PingProcessor).Assembly.Location));
            QueuedMessage msg = Queue().DeQueue(10)[0];
            iQueueProcessorConfig cfg = config;

            Assert.False(Handler(handlers, msg).CreateObject(ref cfg, ref msg, false).ProcessMessageServer());
            Assert.Empty(PingData.Saved);
            QueuedMessage[] left = Queue().DeQueue(10);
            Assert.Single(left);
            Assert.Equal(1, left[0].ProcessAttempts);
        }

        [Fact]
        public void ClientVersionPicksTheProcessorOfTheHighestMinimumVersionAtOrBelowIt()
        {
            MessageHandlerDictionary handlers = new MessageHandlerDictionary();
            handlers.LoadFromAssembly(Path.GetFileName(typeof(PingProcessor).Assembly.Location));
            MessageHandler handler = handlers[GalraNo.NextMD.UtilityFunctions.ReplaceGuidChars(PingProcessor.TypeGuid).ToUpper() + VersionedPing.TypeCode];
            iQueueProcessorConfig cfg = config;
            foreach (Tuple<string, Type> pick in new[] { Tuple.Create("8.5", typeof(VersionedPing)), Tuple.Create("9.0", typeof(VersionedPing9)), Tuple.Create("10.2", typeof(VersionedPing10)) })
            {
                QueuedMessage msg = Ping("v");
                msg.Site.ClientVersion = pick.Item1;
                Assert.IsType(pick.Item2, handler.CreateObject(ref cfg, ref msg, false));
            }
        }

        [Fact]
        public void WebCancellationOfAnAppointmentIsQueuedAsAWebCancel()
        {
            string id = Guid.NewGuid().ToString().ToUpper();
            using (var db = new DatabaseClient(new InstanceMgr("GalraNo.PatientPortal.Framework.Tests"), Dsn, User, Password))
            {
                db.ExecuteNonQuery("INSERT INTO nx_appointment (row_id, nx_practice_id, description) VALUES (@id, '0001', 'Checkup')", new SmartParam("@id", id));
                try
                {
                    var export = new GalraNo.GaldaRel.CommServiceObjs.Transport.MessagingExportService { ConfigurationProfile = config };
                    Assert.True(export.ExportCancelAppointment("TEST", id, "0001"));

                    QueuedMessage[] queued = new MessageQueueEngine(config, config, config, MessagesQueues.ServerMessageQueue, 0, "APTCANCEL2").DeQueue(0);
                    Assert.Single(queued, m => m is GalraNo.GaldaRel.Appointments.EPMAppointment && ((GalraNo.GaldaRel.Appointments.EPMAppointment)m).AppointmentId == id);
                }
                finally
                {
                    db.ExecuteNonQuery("DELETE FROM message_queue WHERE message_xml LIKE @id", new SmartParam("@id", "%" + id + "%"));
                    db.ExecuteNonQuery("DELETE FROM nx_appointment WHERE row_id = @id", new SmartParam("@id", id));
                }
            }
        }
    }

    // The settings of the test processor: the local data source, the Messages queue, nothing read from the repository.
    public sealed class TestConfig : GalraNo.NextMD.Messages.QueueProcessorConfigBase
    {
        public TestConfig(OdbcDataSource dsn)
            : base(dsn, "FRAMEWORK TEST PROCESSOR", "TEST", false)
        {
            m_QueueType = MessagesQueues.Messages;
        }
    }

    public class PingContract
    {
        public string Text { get; set; }
    }

    // The handler's data layer: keeps what it is given.
    public class PingData
    {
        public static readonly List<string> Saved = new List<string>();

        public PingData(ISession session, IConfigurationProvider configProvider, ISessionProvider sessionState)
        { }

        public bool Save(PingContract contract)
        {
            Saved.Add(contract.Text);
            return true;
        }
    }

    [MessageProcessorClass(QueuedMessageDispatchTests.TypeCode, PingProcessor.TypeGuid, "Framework test ping", "A message the framework tests dispatch", true, true, MessagePriority.Normal)]
    [MessageProcessorClassVersion("", "GalraNo.PatientPortal.Framework.Tests.PingProcessor")]
    public sealed class PingProcessor : QueuedMessageProcessorBase<PingContract, PingData>
    {
        public const string TypeGuid = "A008110D-5C45-4753-A286-0C88DAD7526A";

        public PingProcessor(ref iQueueProcessorConfig cfg, ref QueuedMessage msg, bool isPartOfBulkMessage)
            : base(ref cfg, ref msg, isPartOfBulkMessage)
        { }
    }

    // A message type with a processor for clients before 9.0, one from 9.0 and one from 10.0.
    [MessageProcessorClass(VersionedPing.TypeCode, PingProcessor.TypeGuid, "Framework test versions", "A message the framework tests dispatch by client version", true, true, MessagePriority.Normal)]
    [MessageProcessorClassVersion("", "GalraNo.PatientPortal.Framework.Tests.VersionedPing")]
    [MessageProcessorClassVersion("9.0", "GalraNo.PatientPortal.Framework.Tests.VersionedPing9")]
    [MessageProcessorClassVersion("10.0", "GalraNo.PatientPortal.Framework.Tests.VersionedPing10")]
    public sealed class VersionedPing : QueuedMessageProcessorBase<PingContract, PingData>
    {
        public const string TypeCode = "FWTESTVERS";

        public VersionedPing(ref iQueueProcessorConfig cfg, ref QueuedMessage msg, bool isPartOfBulkMessage)
            : base(ref cfg, ref msg, isPartOfBulkMessage)
        { }
    }

    public sealed class VersionedPing9 : QueuedMessageProcessorBase<PingContract, PingData>
    {
        public VersionedPing9(ref iQueueProcessorConfig cfg, ref QueuedMessage msg, bool isPartOfBulkMessage)
            : base(ref cfg, ref msg, isPartOfBulkMessage)
        { }
    }

    public sealed class VersionedPing10 : QueuedMessageProcessorBase<PingContract, PingData>
    {
        public VersionedPing10(ref iQueueProcessorConfig cfg, ref QueuedMessage msg, bool isPartOfBulkMessage)
            : base(ref cfg, ref msg, isPartOfBulkMessage)
        { }
    }
}
