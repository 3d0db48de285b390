using System;
using System.IO;
using System.Text;
using GalraNo.Core;
using GalraNo.Data;
using GalraNo.GaldaRel.QueueProcessorService;
using Xunit;

namespace GalraNo.PatientPortal.Plugins.JALNOTIA.Tests
{
    // 228's JALNOTIA queue processors as the queue-processor service (153) runs them: the plug-in assembly
    // named in QueueProcessor.Plugins.txt beside the program, the data source of its configuration file
    // (GaldaRelServices.dat, the local database of db/setup.sh), each plug-in's settings in
    // configuration_options for this machine, and one poll of every processor.
    [Collection("portal database")]
    public class JALNOTIAPollTests : IDisposable
    {
        private const string Dsn = "Interface58UD2";
        private const string User = "testuser";
        private const string Password = "<password>";
        private const string PluginDll = "GalraNo.GaldaRel.Plugins.JALNOTIA.dll";

        private const string Import = "JALNOTIA Import";
        private const string EmailStub = "JALNOTIA Email Stub";
        private const string Export = "JALNOTIA Export";

        private const string NxPractice = "PLTST228NX";
        private const string Location = "PLTST228-LOC";
        private const string RoutingGroup = "PLTST228RG";
        private const string Employee = "22800000-0000-0000-0000-000000000001";
        private const string Evaluation = "PLTST228-EVAL1";

        private static readonly string Folder = AppDomain.CurrentDomain.BaseDirectory;
        private static readonly string Root = Path.Combine(Folder, "JALNOTIA228");
        private static readonly string Awaiting = Path.Combine(Root, "Awaiting");

        public JALNOTIAPollTests()
        {
            Clean();
            File.WriteAllText(Path.Combine(Folder, "QueueProcessor.Plugins.txt"), PluginDll);
            File.WriteAllText(Path.Combine(Folder, "GaldaRelServices.dat"),
                "<config><dsns><dsn name=\"" + Dsn + "\" uid=\"" + User + "\" pwd=\"" + System.Security.SecurityElement.Escape(Password) + "\" is_production=\"true\" /></dsns></config>");
            foreach (string dir in new[] { "Awaiting", "Archive", "Rejected", "Export" })
                Directory.CreateDirectory(Path.Combine(Root, dir));

            Exec("INSERT INTO nx_location (row_id, name, practice_id, nx_practice_id) VALUES (@id, 'JALNOTIA Test Clinic', '9228', @nx)",
                new SmartParam("@id", Location), new SmartParam("@nx", NxPractice));
            // A routing group of the practice for online messages (MessageCategories.OnlineMessage).
            Exec("INSERT INTO nx_routing_rule (row_id, name, nx_practice_id, message_category) VALUES (@id, 'Evaluations', @nx, 4)",
                new SmartParam("@id", RoutingGroup), new SmartParam("@nx", NxPractice));
            Exec("INSERT INTO person (person_id, enterprise_id, practice_id, person_nbr, first_name, last_name) VALUES (@id, '99', '9228', 'PLTST228', 'Ed', 'Tester')",
                new SmartParam("@id", Employee));
        }

        public void Dispose()
        {
            Clean();
            File.Delete(Path.Combine(Folder, "GaldaRelServices.dat"));
            File.Delete(Path.Combine(Folder, "QueueProcessor.Plugins.txt"));
        }

        private static DatabaseClient Db()
        {
            return new DatabaseClient(new InstanceMgr("GalraNo.PatientPortal.Plugins.JALNOTIA.Tests"), Dsn, User, Password);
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
            Exec("DELETE FROM configuration_options WHERE app_name IN (@a, @b, @c)", new SmartParam("@a", Import), new SmartParam("@b", EmailStub), new SmartParam("@c", Export));
            Exec("DELETE FROM ngweb_evaluation_xref WHERE evaluation_id LIKE 'PLTST228%'");
            Exec("DELETE FROM ngweb_evaluation_req WHERE evaluation_id LIKE 'PLTST228%'");
            Exec("DELETE FROM nx_location WHERE row_id = @id", new SmartParam("@id", Location));
            Exec("DELETE FROM nx_routing_rule WHERE row_id = @id", new SmartParam("@id", RoutingGroup));
            Exec("DELETE FROM person WHERE person_id = @id", new SmartParam("@id", Employee));
            if (Directory.Exists(Root))
                Directory.Delete(Root, true);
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

        // The import reads its files from the awaiting folder; the archive and rejected folders are bare
        // names beside it.
        private static void EnableImport()
        {
            Setting(Import, "ENABLED", "True");
            Setting(Import, "AWAITING PROCESSING DIR", Awaiting);
            Setting(Import, "ARCHIVED MESSAGES FOLDER", "Archive");
            Setting(Import, "REJECT DIR", "Rejected");
        }

        private static string RequestFile(string location)
        {
            return "<EvaluationRequest><NextMDAppointmentRequest>" +
                "<RequestId>" + Evaluation + "</RequestId><PersonType>Civilian</PersonType><TravelDate>2026-03-01</TravelDate>" +
                "<SWorkPh>555-0100</SWorkPh><NSWorkPh>555-0101</NSWorkPh><AssignedOrg>North</AssignedOrg><Grade>G7</Grade>" +
                "<EvalType>Annual</EvalType><SpecialProg></SpecialProg><Title>Clerk</Title><Priority>High</Priority>" +
                "<DateReceived>2026-02-01</DateReceived><ReqComments>none</ReqComments><AIN>A228</AIN><HROName>Base HRO</HROName>" +
                "<Station>S1</Station><RequestSource>HR</RequestSource><RoutingGroup>Evaluations</RoutingGroup>" +
                "<Location>" + location + "</Location><ErrorMessage></ErrorMessage></NextMDAppointmentRequest>" +
                "<Employee><NGId>" + Employee + "</NGId><OtherId>E1</OtherId><ApptNSTDate>2026-03-02</ApptNSTDate><ApptNLTDate>2026-03-20</ApptNLTDate></Employee>" +
                "<Dependent><NGId>22800000-0000-0000-0000-0000000000FF</NGId><OtherId>D1</OtherId><DepRelation>Spouse</DepRelation><DepApplicant>Y</DepApplicant>" +
                "<ApptNSTDate>2026-03-02</ApptNSTDate><ApptNLTDate>2026-03-20</ApptNLTDate></Dependent></EvaluationRequest>";
        }

        [Fact]
        public void ImportSavesTheRequestWithItsPersonsAndArchivesTheFile()
        {
            File.WriteAllText(Path.Combine(Awaiting, "request1.xml"), RequestFile("JALNOTIA Test Clinic"));
            EnableImport();

            PollOnce();

            // The practice and provider come from the location and routing group the file names; a new
            // request stands by (6) with its priority (High, 3).
            Assert.Equal(1, Count("SELECT COUNT(*) FROM ngweb_evaluation_req WHERE evaluation_id = 'PLTST228EVAL1' AND nx_practice_id = @nx AND practice_id = '9228' " +
                "AND location_id = @loc AND provider_id = @rg AND status = 6 AND priority = 3 AND ain = 'A228'",
                new SmartParam("@nx", NxPractice), new SmartParam("@loc", Location), new SmartParam("@rg", RoutingGroup)));
            // The employee is found in the EHR; the dependent is not, and waits to be resolved.
            Assert.Equal(1, Count("SELECT COUNT(*) FROM ngweb_evaluation_xref WHERE evaluation_id = 'PLTST228EVAL1' AND UPPER(REPLACE(person_id, '-', '')) = @p AND evaluation_person = 1 AND needresolve_ind = 'N'",
                new SmartParam("@p", Employee.Replace("-", string.Empty))));
            Assert.Equal(1, Count("SELECT COUNT(*) FROM ngweb_evaluation_xref WHERE evaluation_id = 'PLTST228EVAL1' AND evaluation_person = 2 AND needresolve_ind = 'Y' AND person_type = 'Spouse'"));
            Assert.False(File.Exists(Path.Combine(Awaiting, "request1.xml")));
            Assert.True(File.Exists(Path.Combine(Root, "Archive", "request1.xml")));
        }

        [Fact]
        public void ARequestForAnUnknownLocationIsRejectedWithItsReason()
        {
            File.WriteAllText(Path.Combine(Awaiting, "request2.xml"), RequestFile("Nowhere Clinic"));
            EnableImport();

            PollOnce();

            Assert.Equal(0, Count("SELECT COUNT(*) FROM ngweb_evaluation_req WHERE evaluation_id LIKE 'PLTST228%'"));
            Assert.False(File.Exists(Path.Combine(Awaiting, "request2.xml")));
            string rejected = Path.Combine(Root, "Rejected", "request2.xml");
            Assert.True(File.Exists(rejected));
            Assert.Contains("<ErrorMessage>Location 'Nowhere Clinic'", File.ReadAllText(rejected));
        }
    }
}
