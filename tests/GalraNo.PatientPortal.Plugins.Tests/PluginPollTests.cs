using System;
using System.IO;
using GalraNo.Core;
using GalraNo.Data;
using GalraNo.GaldaRel.QueueProcessorService;
using Xunit;

namespace GalraNo.PatientPortal.Plugins.Tests
{
    // 132's queue processors as the queue-processor service (153) runs them: the plug-in assembly named in
    // QueueProcessor.Plugins.txt beside the program, the data source of its configuration file
    // (GaldaRelServices.dat, the local database of db/setup.sh), each plug-in's settings in
    // configuration_options for this machine, and one poll of every processor.
    [Collection("portal database")]
    public class PluginPollTests : IDisposable
    {
        internal const string Dsn = "Interface58UD2";
        internal const string User = "testuser";
        internal const string Password = "<password>";
        private const string PluginDll = "GalraNo.GaldaRel.Plugins.Enrollment.dll";

        private const string BulkEnrollment = "GaldaRel Single Sign-on Bulk Enrollment";
        private const string SSOPractices = "GaldaRel SSO Enabled Practices";
        private const string GuidelineAppointments = "Appointments For Clinical Guidelines Request";
        private const string GuidelineCCD = "Generate CCD For Clinical Guidelines";
        private const string EnrollmentRouter = "Single Sign On Enrollment API";

        private const string Person = "7A1C0E52-0B7E-4C39-9D0F-5C1F2B3A4D01";
        private const string NxPractice = "PLTST-NX-0001";
        private const string Site = "PLTST-SITE";

        private static readonly string Folder = AppDomain.CurrentDomain.BaseDirectory;

        public PluginPollTests()
        {
            Clean();
            File.WriteAllText(Path.Combine(Folder, "QueueProcessor.Plugins.txt"), PluginDll);
            File.WriteAllText(Path.Combine(Folder, "GaldaRelServices.dat"),
                "<config><dsns><dsn name=\"" + Dsn + "\" uid=\"" + User + "\" pwd=\"" + System.Security.SecurityElement.Escape(Password) + "\" is_production=\"true\" /></dsns></config>");
            Exec("INSERT INTO person (person_id, enterprise_id, practice_id, person_nbr, first_name, last_name, date_of_birth) VALUES (@id, '99', '9901', 'PLTST1', 'Ann', 'Tester', '19800101')",
                new SmartParam("@id", Person));
            Exec("INSERT INTO portal_practices (nx_practice_id, enterprise_id, practice_id) VALUES (@nx, '99', '9901')", new SmartParam("@nx", NxPractice));
        }

        public void Dispose()
        {
            Clean();
            File.Delete(Path.Combine(Folder, "GaldaRelServices.dat"));
            File.Delete(Path.Combine(Folder, "QueueProcessor.Plugins.txt"));
        }

        internal static DatabaseClient Db()
        {
            return new DatabaseClient(new InstanceMgr("GalraNo.PatientPortal.Plugins.Tests"), Dsn, User, Password);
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
            Exec("DELETE FROM configuration_options WHERE app_name IN (@a, @b, @c, @d, @e)", new SmartParam("@a", BulkEnrollment), new SmartParam("@b", SSOPractices),
                new SmartParam("@c", GuidelineAppointments), new SmartParam("@d", GuidelineCCD), new SmartParam("@e", EnrollmentRouter));
            Exec("DELETE FROM portal_system WHERE system_id = 'PLTST-SYSTEM'");
            Exec("DELETE FROM portal_enrollments WHERE person_id = @id", new SmartParam("@id", Person));
            Exec("DELETE FROM portal_message WHERE nx_practice_id = @nx", new SmartParam("@nx", NxPractice));
            Exec("DELETE FROM message_queue WHERE nx_practice_id = @nx", new SmartParam("@nx", NxPractice));
            Exec("DELETE FROM person WHERE person_id = @id", new SmartParam("@id", Person));
            Exec("DELETE FROM portal_practices WHERE nx_practice_id = @nx", new SmartParam("@nx", NxPractice));
            Exec("DELETE FROM sso_enabled_practices WHERE nx_practice_id = @nx", new SmartParam("@nx", NxPractice));
            Exec("DELETE FROM guideline_requests WHERE nx_practice_id = @nx", new SmartParam("@nx", NxPractice));
            Exec("DELETE FROM appointment_slots WHERE nx_practice_id = @nx", new SmartParam("@nx", NxPractice));
            Exec("DELETE FROM guideline_practices WHERE nx_practice_id = @nx", new SmartParam("@nx", NxPractice));
        }

        // A plug-in's settings for this machine, as the configuration screens save them; ENABLED turns it on.
        private static void Setting(string plugin, string key, string value)
        {
            Exec("INSERT INTO configuration_options (app_name, instance_name, key_name, option_value) VALUES (@app, @instance, @key, @value)",
                new SmartParam("@app", plugin), new SmartParam("@instance", Environment.MachineName), new SmartParam("@key", key), new SmartParam("@value", value));
        }

        private static void PollOnce()
        {
            new GaldaRelPollingService(Path.Combine(Folder, "GaldaRelServices.dat")).PollNow();
        }

        private static void BookSlot()
        {
            Exec("INSERT INTO appointment_slots (slot_id, nx_practice_id, resource_id, location_id, slot_date, begintime, endtime, appt_id) " +
                "VALUES ('PLTST-SLOT', @nx, 'PLTST-RES', 'PLTST-LOC', '20260105', '0900', '0915', 'PLTST-APPT')", new SmartParam("@nx", NxPractice));
        }

        [Fact]
        public void EnrollmentRouterOpensTheEnrollmentManagerServiceOnItsAppTierAddressWhenTheServiceStarts()
        {
            Exec("INSERT INTO portal_system (system_id) VALUES ('PLTST-SYSTEM')");
            Setting(EnrollmentRouter, "ENABLED", "True");
            Setting(EnrollmentRouter, "APP TIER ADDRESS", "net.tcp://127.0.0.1:11913/");
            Setting(EnrollmentRouter, "ROUTER ADDRESS", "net.tcp://127.0.0.1:11914/");
            Setting(EnrollmentRouter, "MAX ATTEMPTS", "1");

            // The service is left running: with no router to reach, stopping it fails in 264's forwarding
            // service (its connection's router channel is never made).
            GaldaRelPollingService service = new GaldaRelPollingService(Path.Combine(Folder, "GaldaRelServices.dat"));
            service.Start();

            Assert.True(Listening(11913, 30000), "the enrollment manager service did not open");
        }

        // Whether something accepts connections on the port of this machine within the time given.
        private static bool Listening(int port, int withinMs)
        {
            DateTime until = DateTime.Now.AddMilliseconds(withinMs);
            do
            {
                try
                {
                    using (System.Net.Sockets.TcpClient client = new System.Net.Sockets.TcpClient())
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

        [Fact]
        public void BulkEnrollmentEnrollsThePersonsOfItsQueryAndExportsTheirEnrollments()
        {
            Setting(BulkEnrollment, "ENABLED", "True");
            Setting(BulkEnrollment, "EXTERNALID", "OTHER~North," + NxPractice + "~" + Site);
            Setting(BulkEnrollment, "PERSONLISTTOENROLL", "SELECT person_id, '" + NxPractice + "' AS nx_practice_id, person_nbr AS badge FROM person WHERE practice_id = '9901'");
            Setting(BulkEnrollment, "EXTERNALIDFIELD", "badge");

            PollOnce();

            Assert.Equal(1, Count("SELECT COUNT(*) FROM portal_enrollments WHERE person_id = @id AND site_id = @site AND TRIM(external_id) = 'PLTST1'",
                new SmartParam("@id", Person), new SmartParam("@site", Site)));
            Assert.Equal(1, Count("SELECT COUNT(*) FROM portal_message WHERE nx_practice_id = @nx AND message_type = 'SSO_ENROL' AND direction = 'E'",
                new SmartParam("@nx", NxPractice)));
        }

        [Fact]
        public void BulkEnrollmentWithoutItsQueryEnrollsNobody()
        {
            Setting(BulkEnrollment, "ENABLED", "True");
            Setting(BulkEnrollment, "EXTERNALID", NxPractice + "~" + Site);

            PollOnce();

            Assert.Equal(0, Count("SELECT COUNT(*) FROM portal_enrollments WHERE person_id = @id", new SmartParam("@id", Person)));
        }

        [Fact]
        public void SSOEnabledPracticesAreQueuedAndTheirPatientsEnrolled()
        {
            Exec("INSERT INTO sso_enabled_practices (nx_practice_id, practice_name, site_id, newly_assigned_ind, modify_timestamp) VALUES (@nx, 'Test practice', @site, 'N', @now)",
                new SmartParam("@nx", NxPractice), new SmartParam("@site", Site), new SmartParam("@now", DateTime.Now));
            Setting(SSOPractices, "ENABLED", "True");
            Setting(SSOPractices, "EXTERNALSITEID", Site);

            PollOnce();

            Assert.Equal(1, Count("SELECT COUNT(*) FROM message_queue WHERE nx_practice_id = @nx AND message_type = 'SSO_PRACT'", new SmartParam("@nx", NxPractice)));
            Assert.Equal(1, Count("SELECT COUNT(*) FROM portal_enrollments WHERE person_id = @id AND site_id = @site", new SmartParam("@id", Person), new SmartParam("@site", Site)));
            Assert.Equal(1, Count("SELECT COUNT(*) FROM portal_message WHERE nx_practice_id = @nx AND message_type = 'SSO_ENROL'", new SmartParam("@nx", NxPractice)));
        }

        [Fact]
        public void BookedAppointmentsBecomeGuidelineRequestsThatGetTheirCCD()
        {
            BookSlot();
            Setting(GuidelineAppointments, "ENABLED", "True");
            PollOnce();
            Assert.Equal(1, Count("SELECT COUNT(*) FROM guideline_requests WHERE appt_id = 'PLTST-APPT' AND status = 0"));

            Setting(GuidelineCCD, "ENABLED", "True");
            PollOnce();
            Assert.Equal(1, Count("SELECT COUNT(*) FROM guideline_requests WHERE appt_id = 'PLTST-APPT' AND status = 1 AND ccd_xml LIKE '%PLTST-APPT%'"));
        }

        [Fact]
        public void WithThePracticeFilterOnlyPracticesSetUpForGuidelinesAreScanned()
        {
            BookSlot();
            Setting(GuidelineAppointments, "ENABLED", "True");
            Setting(GuidelineAppointments, "PRACTICE FILTER FLAG", "True");

            PollOnce();
            Assert.Equal(0, Count("SELECT COUNT(*) FROM guideline_requests WHERE appt_id = 'PLTST-APPT'"));

            Exec("INSERT INTO guideline_practices (nx_practice_id) VALUES (@nx)", new SmartParam("@nx", NxPractice));
            PollOnce();
            Assert.Equal(1, Count("SELECT COUNT(*) FROM guideline_requests WHERE appt_id = 'PLTST-APPT'"));
        }
    }
}
