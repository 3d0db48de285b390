using System;
using GalraNo.Core;
using GalraNo.Data;
using GalraNo.GaldaRel.Contracts;
using GalraNo.GaldaRel.Plugins;
using GalraNo.GaldaRel.Attributes;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Messages;
using GalraNo.NextMD.Data;
using Xunit;

namespace GalraNo.PatientPortal.Plugins.Server.Tests
{
    // 210's person document transmit queue as the queue-processor service polls it: its settings for this
    // machine in configuration_options (enabled, a queue limit above the backlog, so no support mail), the patients'
    // documents in person_document of the local database (db/setup.sh), one forced poll.
    public class PersonDocumentTransmitTests : IDisposable
    {
        private const string Dsn = "Interface58UD2";
        private const string User = "testuser";
        private const string Password = "<password>";
        private const string Name = "PLTST6 Person Document Transmit";
        private const string Doc = "PLTST6-DOC-0001";

        public PersonDocumentTransmitTests()
        {
            Clean();
            Exec("INSERT INTO configuration_options (app_name, instance_name, key_name, option_value) VALUES (@app, @instance, 'INFLUENCE HEALTH QUEUE LIMIT', '100000')",
                new SmartParam("@app", Name), new SmartParam("@instance", Environment.MachineName));
            Exec("INSERT INTO configuration_options (app_name, instance_name, key_name, option_value) VALUES (@app, @instance, 'ENABLED', 'True')",
                new SmartParam("@app", Name), new SmartParam("@instance", Environment.MachineName));
        }

        public void Dispose()
        {
            Clean();
        }

        private static DatabaseClient Db()
        {
            return new DatabaseClient(new InstanceMgr("GalraNo.PatientPortal.Plugins.Server.Tests"), Dsn, User, Password);
        }

        private static void Exec(string sql, params SmartParam[] parms)
        {
            using (var db = Db())
                db.ExecuteNonQuery(sql, parms);
        }

        private static int Count(string sql, params SmartParam[] parms)
        {
            using (var db = Db())
                return Convert.ToInt32(db.ExecuteScalar(sql, parms));
        }

        private static void Clean()
        {
            Exec("DELETE FROM configuration_options WHERE app_name = @app", new SmartParam("@app", Name));
            Exec("DELETE FROM audit_message WHERE document_id = @doc", new SmartParam("@doc", Doc));
            Exec("DELETE FROM person_document WHERE file_id = @doc", new SmartParam("@doc", Doc));
        }

        private static void Document(string fileType, int size)
        {
            Exec("INSERT INTO person_document (file_id, person_id, nx_practice_id, first_name, last_name, file_type, file_data, create_timestamp) " +
                "VALUES (@doc, 'PLTST6-PERSON', 'PLTST6-NX', 'Ann', 'Tester', @type, @data, @now)",
                new SmartParam("@doc", Doc), new SmartParam("@type", fileType), new SmartParam("@data", new byte[size]), new SmartParam("@now", DateTime.Now));
        }

        private static void PollOnce()
        {
            var queue = new GaldaRelServerPersonDocumentTransmitQueue(new OdbcDataSource(Dsn, User, Password), Environment.MachineName, Name, MessagePriority.Low);
            queue.PollNow(true);
        }

        [Fact]
        public void ServerSettingsSavedForThisMachineComeBackWithTheirMessageAgeAndMedHistoryConversion()
        {
            OdbcDataSource dsn = new OdbcDataSource(Dsn, User, Password);
            QueueProcessorConfigServer cfg = new QueueProcessorConfigServer(dsn, Name, Environment.MachineName);
            cfg.LoadSettings();
            cfg.MessageAge = 24;
            cfg.ConvertMedHxMessages = true;
            using (ClientDatabaseConnection cdb = new ClientDatabaseConnection(cfg.DSNEntry))
            {
                ClientDatabaseConnection conn = cdb;
                Assert.True(cfg.Save(ref conn));
            }

            QueueProcessorConfigServer loaded = new QueueProcessorConfigServer(dsn, Name, Environment.MachineName);
            loaded.LoadSettings();

            Assert.Equal(24, loaded.MessageAge);
            Assert.True(loaded.ConvertMedHxMessages);
        }

        [Fact]
        public void ADocumentOfAnotherTypeIsAuditedAsNotSentAndIsNotTakenAgain()
        {
            Document("txt", 10);

            PollOnce();
            PollOnce();

            Assert.Equal(1, Count("SELECT COUNT(*) FROM audit_message WHERE document_id = @doc AND log_type_id = '01809A4F-6E58-42E8-8068-20C2384537E7' AND person_id = 'PLTST6-PERSON'",
                new SmartParam("@doc", Doc)));
        }

        [Fact]
        public void ADocumentOverOneMegabyteGoesToThePracticeInsteadAndIsAuditedAsFailed()
        {
            Document("pdf", 1048577);

            PollOnce();

            Assert.Equal(1, Count("SELECT COUNT(*) FROM audit_message WHERE document_id = @doc AND log_type_id = 'A7290DA7-5045-4838-ADD2-4F43984EC23E'", new SmartParam("@doc", Doc)));
            Assert.Equal(1, Count("SELECT COUNT(*) FROM portal_message WHERE nx_practice_id = 'PLTST6-NX' AND message_type = 'DOC_PUSH'"));
            Exec("DELETE FROM portal_message WHERE nx_practice_id = 'PLTST6-NX'");
        }
    }
}
