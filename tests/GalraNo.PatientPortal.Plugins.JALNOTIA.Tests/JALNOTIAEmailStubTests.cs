using System;
using System.IO;
using System.Linq;
using GalraNo.Core;
using GalraNo.Data;
using GalraNo.GaldaRel.QueueProcessorService;
using Xunit;

namespace GalraNo.PatientPortal.Plugins.JALNOTIA.Tests
{
    // 228's JALNOTIA e-mail stub as the queue-processor service (153) polls it (its settings in configuration_options
    // for this machine): an appointment of an evaluation request that was cancelled today is exported as an e-mail stub
    // (258's appointment list) with the patient and the appointment's location and its full address.
    [Collection("portal database")]
    public class JALNOTIAEmailStubTests : IDisposable
    {
        private const string Dsn = "Interface58UD2";
        private const string EmailStub = "JALNOTIA Email Stub";
        private const string Evaluation = "PLTST45-EVAL1";
        private const string Person = "45000000-0000-0000-0000-000000000001";
        private const string Location = "45000000-0000-0000-0000-0000000000a1";
        private const string Event = "45000000-0000-0000-0000-0000000000e1";
        private const string Appointment = "45000000-0000-0000-0000-0000000000b1";

        private static readonly string Folder = AppDomain.CurrentDomain.BaseDirectory;
        private static readonly string Export = Path.Combine(Folder, "JALNOTIA45Export");

        public JALNOTIAEmailStubTests()
        {
            Clean();
            Directory.CreateDirectory(Export);
            File.WriteAllText(Path.Combine(Folder, "QueueProcessor.Plugins.txt"), "GalraNo.GaldaRel.Plugins.JALNOTIA.dll");
            File.WriteAllText(Path.Combine(Folder, "GaldaRelServices.dat"),
                "<config><dsns><dsn name=\"" + Dsn + "\" uid=\"testuser\" pwd=\"" + System.Security.SecurityElement.Escape("<password>") + "\" is_production=\"true\" /></dsns></config>");
            Exec("INSERT INTO person (person_id, enterprise_id, practice_id, person_nbr, first_name, last_name, ssn, other_id_number) VALUES (@p, '99', '9045', 'PLTST45', 'Ann', 'Tester', '123456789', 'E45')",
                new SmartParam("@p", Person));
            Exec("INSERT INTO location_mstr (location_id, location_name, address_line_1, address_line_2, city, state, zip, delete_ind) VALUES (@l::uuid, 'Clinic 45', '1 Main St', 'Suite 2', 'Town', 'ST', '12345', 'N')",
                new SmartParam("@l", Location));
            Exec("INSERT INTO events (practice_id, event_id, event, delete_ind) VALUES ('9045', @e::uuid, 'Physical', 'N')", new SmartParam("@e", Event));
            Exec("INSERT INTO appointments (appt_id, person_id, practice_id, appt_date, begintime, event_id, location_id, delete_ind, resched_ind, cancel_ind, appt_kept_ind, modify_timestamp) " +
                 "VALUES (@a::uuid, @p::uuid, '9045', '20261215', '0900', @e::uuid, @l::uuid, 'N', 'N', 'Y', 'N', now())",
                new SmartParam("@a", Appointment), new SmartParam("@p", Person), new SmartParam("@e", Event), new SmartParam("@l", Location));
            Exec("INSERT INTO ngweb_appointment_xref (row_id, evaluation_id, person_id, appointment_id, delete_ind) VALUES ('PLTST45-X1', @ev, @p, @a, 'N')",
                new SmartParam("@ev", Evaluation), new SmartParam("@p", Person), new SmartParam("@a", Appointment));
            Exec("INSERT INTO ngweb_evaluation_req (row_id, evaluation_id, practice_id, status, ain, stub_processed, delete_ind) VALUES ('PLTST45-R1', @ev, '9045', 2, 'A45', 'Y', 'N')",
                new SmartParam("@ev", Evaluation));
            Setting("ENABLED", "True");
            Setting("EMAIL EXPORT PATH", Export);
        }

        public void Dispose()
        {
            Clean();
            File.Delete(Path.Combine(Folder, "GaldaRelServices.dat"));
            File.Delete(Path.Combine(Folder, "QueueProcessor.Plugins.txt"));
        }

        private static void Exec(string sql, params SmartParam[] parms)
        {
            using (var db = new DatabaseClient(new InstanceMgr("GalraNo.PatientPortal.Plugins.JALNOTIA.Tests"), Dsn, "testuser", "<password>"))
                db.ExecuteNonQuery(sql, parms);
        }

        private static void Setting(string key, string value)
        {
            Exec("INSERT INTO configuration_options (app_name, instance_name, key_name, option_value) VALUES (@app, @instance, @key, @value)",
                new SmartParam("@app", EmailStub), new SmartParam("@instance", Environment.MachineName), new SmartParam("@key", key), new SmartParam("@value", value));
        }

        private static void Clean()
        {
            Exec("DELETE FROM configuration_options WHERE app_name = @a", new SmartParam("@a", EmailStub));
            Exec("DELETE FROM ngweb_evaluation_req WHERE evaluation_id = @ev", new SmartParam("@ev", Evaluation));
            Exec("DELETE FROM ngweb_appointment_xref WHERE evaluation_id = @ev", new SmartParam("@ev", Evaluation));
            Exec("DELETE FROM appointments WHERE appt_id = @a::uuid", new SmartParam("@a", Appointment));
            Exec("DELETE FROM events WHERE event_id = @e::uuid", new SmartParam("@e", Event));
            Exec("DELETE FROM location_mstr WHERE location_id = @l::uuid", new SmartParam("@l", Location));
            Exec("DELETE FROM person WHERE person_id = @p", new SmartParam("@p", Person));
            if (Directory.Exists(Export))
                Directory.Delete(Export, true);
        }

        [Fact]
        public void AnAppointmentCancelledTodayIsExportedWithItsLocationsAddress()
        {
            new GaldaRelPollingService(Path.Combine(Folder, "GaldaRelServices.dat")).PollNow();

            string[] stubs = Directory.GetFiles(Export);
            Assert.Single(stubs);
            string xml = File.ReadAllText(stubs[0]);
            Assert.Contains("Clinic 45 - 1 Main St Suite 2 Town ST 12345", xml);
            Console.WriteLine(xml);
            Assert.Contains("Ann Tester", xml);
            Assert.Contains("A45", xml);
        }
    }
}
