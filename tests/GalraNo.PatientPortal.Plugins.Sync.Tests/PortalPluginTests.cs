using System;
using System.IO;
using GalraNo.Core;
using GalraNo.Core.ExceptionHandling;
using GalraNo.Data;
using GalraNo.GaldaRel.Contracts;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Plugins;
using GalraNo.NextMD.Plugins;
using GalraNo.Research.Foothold.Contracts;
using Xunit;

namespace GalraNo.PatientPortal.Plugins.Sync.Tests
{
    // 140's queue processors as the queue-processor service runs them: each built on the local database of
    // db/setup.sh (DSN Interface58UD2; tables of db/300_portal_plugins.sql), its settings for this machine in
    // configuration_options (ENABLED), one forced poll; what it leaves for the portal in portal_message.
    [Collection("portal database")]
    public class PortalPluginTests : IDisposable
    {
        private const string Dsn = "Interface58UD2";
        private const string User = "testuser";
        private const string Password = "<password>";
        private const string NxPractice = "PLTST7-NX";

        private const string Recalls = "Patient Recalls";
        private const string Merges = "Patient Merge Reconciliation";
        private const string Statements = "Generate Statements";
        private const string Router = "Appt Forwarder";
        private const string MedAssignments = "Sync Med Assignments";

        public PortalPluginTests()
        {
            ExceptionHandler.ShowGUI = false;
            Clean();
        }

        public void Dispose()
        {
            Clean();
        }

        private static DatabaseClient Db()
        {
            return new DatabaseClient(new InstanceMgr("GalraNo.PatientPortal.Plugins.Sync.Tests"), Dsn, User, Password);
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

        private static OdbcDataSource Source()
        {
            return new OdbcDataSource(Dsn, User, Password);
        }

        private static void Clean()
        {
            Exec("DELETE FROM configuration_options WHERE app_name IN (@a, @b, @c, @d, @e)", new SmartParam("@a", Recalls), new SmartParam("@b", Merges),
                new SmartParam("@c", Statements), new SmartParam("@d", Router), new SmartParam("@e", MedAssignments));
            Exec("DELETE FROM portal_patient_medication WHERE nx_practice_id = @nx", new SmartParam("@nx", NxPractice));
            // The medication export's initial load (its audit row and the message it queues) is made on its first run.
            Exec("DELETE FROM message_queue WHERE message_type = 'EXP_AUDIT'");
            Exec("DELETE FROM export_audit WHERE item_type = 'MEDS_INITIAL_LOAD' OR uniq_id LIKE 'PLTST7-%'");
            Exec("DELETE FROM portal_message WHERE nx_practice_id = @nx", new SmartParam("@nx", NxPractice));
            Exec("DELETE FROM patient_recall WHERE nx_practice_id = @nx", new SmartParam("@nx", NxPractice));
            Exec("DELETE FROM person_merge WHERE nx_practice_id = @nx", new SmartParam("@nx", NxPractice));
            Exec("DELETE FROM portal_statement WHERE nx_practice_guid = @nx", new SmartParam("@nx", NxPractice));
            Exec("DELETE FROM portal_system WHERE system_id = 'PLTST7-SYSTEM'");
            Exec("DELETE FROM person WHERE person_id = 'PLTST7-PERSON'");
        }

        // A processor's settings for this machine, as the configuration screens save them.
        private static void Setting(string processor, string key, string value)
        {
            Exec("INSERT INTO configuration_options (app_name, instance_name, key_name, option_value) VALUES (@app, @instance, @key, @value)",
                new SmartParam("@app", processor), new SmartParam("@instance", Environment.MachineName), new SmartParam("@key", key), new SmartParam("@value", value));
        }

        private static string ExportedMessage(string type)
        {
            using (var db = Db())
                return Convert.ToString(db.ExecuteSmartValue("SELECT message_xml FROM portal_message WHERE direction = 'E' AND nx_practice_id = @nx AND message_type = @type",
                    new SmartParam("@nx", NxPractice), new SmartParam("@type", type)).Value);
        }

        [Fact]
        public void ADueRecallIsSentToThePortalOnceAndAFutureOneWaits()
        {
            Setting(Recalls, "ENABLED", "True");
            Exec("INSERT INTO patient_recall (row_id, person_id, nx_practice_id, recall_plan, recall_date) VALUES ('PLTST7-R1', 'PLTST7-P1', @nx, 'Annual', @due)",
                new SmartParam("@nx", NxPractice), new SmartParam("@due", DateTime.Today.AddDays(-1)));
            Exec("INSERT INTO patient_recall (row_id, person_id, nx_practice_id, recall_plan, recall_date) VALUES ('PLTST7-R2', 'PLTST7-P2', @nx, 'Annual', @due)",
                new SmartParam("@nx", NxPractice), new SmartParam("@due", DateTime.Today.AddDays(30)));

            var processor = new GaldaRelPatientRecallsProcessor(Source(), Environment.MachineName);
            processor.PollNow(true);
            processor.PollNow(true);

            Assert.Equal(1, Count("SELECT COUNT(*) FROM portal_message WHERE nx_practice_id = @nx AND message_type = 'PATIENT_RECALL'", new SmartParam("@nx", NxPractice)));
            Assert.Contains("PLTST7-P1", ExportedMessage("PATIENT_RECALL"));
            Assert.Equal(1, Count("SELECT COUNT(*) FROM patient_recall WHERE row_id = 'PLTST7-R2' AND sent_ind = 'N'"));
        }

        [Fact]
        public void AMergeOfTwoPersonsIsSentWithTheKeptAndTheDroppedPerson()
        {
            Setting(Merges, "ENABLED", "True");
            Exec("INSERT INTO person_merge (row_id, keep_person_id, drop_person_id, nx_practice_id, merge_date) VALUES ('PLTST7-M1', 'PLTST7-KEEP', 'PLTST7-DROP', @nx, @now)",
                new SmartParam("@nx", NxPractice), new SmartParam("@now", DateTime.Now));

            new GaldaRelPatientMergeReconciliation(Source(), Environment.MachineName).PollNow(true);

            string xml = ExportedMessage(MessageType.SEND_MERGED_PATIENT_INFO.ToString());
            // The merge travels as XML inside the message's XML.
            Assert.Contains("KeepPersonId&gt;PLTST7-KEEP&lt;", xml);
            Assert.Contains("DropPersonId&gt;PLTST7-DROP&lt;", xml);
            Assert.Equal(1, Count("SELECT COUNT(*) FROM person_merge WHERE row_id = 'PLTST7-M1' AND sent_ind = 'Y'"));
        }

        // The assignments go out in batches of 31 (a batch is saved once it passes 30): 70 changed assignments make
        // 31 + 31 + 8 messages, none lost between the batches.
        [Fact]
        public void EveryChangedMedicationAssignmentIsSentAcrossTheBatches()
        {
            Setting(MedAssignments, "ENABLED", "True");
            for (int i = 0; i < 70; i++)
                Exec("INSERT INTO portal_patient_medication (row_id, name, nx_patient_id, nx_practice_id, modify_timestamp) VALUES (@id, 'Med', 'PLTST7-P1', @nx, @now)",
                    new SmartParam("@id", "PLTST7-MED-" + i), new SmartParam("@nx", NxPractice), new SmartParam("@now", DateTime.Now));

            new GaldaRelSyncMedAssignmentsProcessor(Source(), Environment.MachineName).PollNow(true);

            Assert.Equal(70, Count("SELECT COUNT(*) FROM portal_message WHERE nx_practice_id = @nx AND message_type = 'MEDASSIGN'", new SmartParam("@nx", NxPractice)));
        }

        [Fact]
        public void AStatementWhoseGuarantorHasNoPortalProfileIsDroppedAndNothingIsSent()
        {
            Setting(Statements, "ENABLED", "True");
            Exec("INSERT INTO portal_statement (row_id, guarantor_id, image_id, nx_practice_guid, create_timestamp) VALUES ('PLTST7-S1', 'PLTST7-NOBODY', 'PLTST7-IMG', @nx, @now)",
                new SmartParam("@nx", NxPractice), new SmartParam("@now", DateTime.Now));

            new GaldaRelGenerateStatementsProcessor(Source(), Environment.MachineName).PollNow(true);

            Assert.Equal(0, Count("SELECT COUNT(*) FROM portal_statement WHERE row_id = 'PLTST7-S1'"));
            Assert.Equal(0, Count("SELECT COUNT(*) FROM portal_message WHERE nx_practice_id = @nx", new SmartParam("@nx", NxPractice)));
        }

        [Fact]
        public void TheAppointmentRouterHandsThePortalsCallsToTheAppointmentManagerOnItsAppTierAddress()
        {
            Exec("INSERT INTO portal_system (system_id) VALUES ('PLTST7-SYSTEM')");
            Exec("INSERT INTO person (person_id, enterprise_id, practice_id, person_nbr, first_name, last_name, date_of_birth) " +
                "VALUES ('PLTST7-PERSON', '77', '7701', 'PLTST7', 'Ann', 'Pltstseven', '19800101')");
            Setting(Router, "ENABLED", "True");
            Setting(Router, "APP TIER ADDRESS", "net.tcp://127.0.0.1:11923/");
            Setting(Router, "ROUTER ADDRESS", "net.tcp://127.0.0.1:11924/");

            // Left running, as the service leaves it: its forwarding service has no router to reach.
            new NextMDServerAppointmentRouter(Source(), Environment.MachineName).Start();

            Assert.True(Listening(11923, 30000), "the appointment manager service did not open");
            IAppointmentManager client = new System.ServiceModel.ChannelFactory<IAppointmentManager>(
                new System.ServiceModel.NetTcpBinding(System.ServiceModel.SecurityMode.None),
                new System.ServiceModel.EndpointAddress("net.tcp://127.0.0.1:11923/")).CreateChannel();
            Assert.Equal("PLTST7-PERSON", client.GetPatient("Ann", "Pltstseven", "19800101").Data.PersonId);
        }

        // Whether something accepts connections on the port of this machine within the time given.
        private static bool Listening(int port, int withinMs)
        {
            DateTime until = DateTime.Now.AddMilliseconds(withinMs);
            do
            {
                try
                {
                    using (var client = new System.Net.Sockets.TcpClient())
                    {
                        client.Connect("127.0.0.1", port);
                        return true;
                    }
                }
                catch (System.Net.Sockets.SocketException)
                {
                    System.Threading.Thread.Sleep(250);
                }
            } while (DateTime.Now < until);
            return false;
        }
    }
}
