using System;
using System.Diagnostics;
using System.IO;
using System.Net.Sockets;
using System.Threading;
using GalraNo.Core;
using GalraNo.Data;
using GalraNo.GaldaRel.Contracts;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Messages;
using GalraNo.GaldaRel.Practice;
using GalraNo.NextMD.Messages;
using Xunit;

namespace GalraNo.PatientPortal.Handlers.Tests
{
    // A practice's mail-order eligibility requests (RX270V2) through both sides of the 138 handler, as
    // the export queue (140's LanteToExportQueue) runs them, on the schema version and clearing house rows that db/599
    // ships: the server side records each request and posts it to the mail-order network at clearing house '2', the
    // stand-in stubs/MailOrderEligibility on the README's port 8270 (with a members file holding one of the two
    // patients); the client side writes the 271 it gets back to patient_eligibility, read back for both patients.
    public class MailOrderEligibilityTests : IDisposable
    {
        private const string Dsn = "Interface58UD2";
        private const string User = "testuser";
        private const string Password = "<password>";
        private const string PortalGuid = "A008110D-5C45-4753-A286-0C88DAD7526A";
        private const string Practice = "I61RXS";
        private static readonly string[] Persons = { "61630000-0000-4000-8000-0000000000E1", "61630000-0000-4000-8000-0000000000E2" };

        private readonly Process m_Network;
        private readonly string m_Members = Path.GetTempFileName();

        public MailOrderEligibilityTests()
        {
            Clean();
            File.WriteAllText(m_Members, "LastName\tFirstName\tBirthDate\tZip\tPbmId\tPbmName\tMemberId\tPlanId\tPlanName\tGroupId\tGroupName\tBin\tPcn\tMail\tRetail\n" +
                "COVERED\tCORA\t19750412\t62704\tPBM63\tMAILWAY PBM\tMBR6301\tPLAN63\tSILVER PLAN\tGRP63\tGROUP 63\t610063\tPCN63\tY\tY\n");
            string here = AppDomain.CurrentDomain.BaseDirectory;
            string exe = Path.GetFullPath(Path.Combine(here, "..", "..", "..", "..", "..", "stubs", "MailOrderEligibility", "bin", "Release", "net48", "MailOrderEligibility.exe"));
            const int port = 8270;
            m_Network = Process.Start(new ProcessStartInfo("mono", string.Format("\"{0}\" {1} \"{2}\"", exe, port, m_Members)) { UseShellExecute = false });
            for (int i = 0; ; i++)
            {
                try
                {
                    using (new TcpClient("127.0.0.1", port))
                        break;
                }
                catch (SocketException)
                {
                    Assert.True(i < 100, "The mail-order eligibility stand-in did not start on port " + port);
                    Thread.Sleep(200);
                }
            }
        }

        public void Dispose()
        {
            try { m_Network.Kill(); } catch (InvalidOperationException) { }
            m_Network.Dispose();
            File.Delete(m_Members);
            Clean();
        }

        private static void Clean()
        {
            using (var db = Db())
            {
                db.ExecuteNonQuery("DELETE FROM portal_message WHERE nx_practice_id = @p", new SmartParam("@p", Practice));
                db.ExecuteNonQuery("DELETE FROM rxh_eligibilities WHERE nx_practice_id = @p", new SmartParam("@p", Practice));
                foreach (string person in Persons)
                    db.ExecuteNonQuery("DELETE FROM patient_eligibility WHERE person_id = @id", new SmartParam("@id", person));
            }
        }

        private static DatabaseClient Db()
        {
            return new DatabaseClient(new InstanceMgr("GalraNo.PatientPortal.Handlers.Tests"), Dsn, User, Password);
        }

        /// <summary>The practice's 270 for one patient (element *, segment ~), with its own control number.</summary>
        private static string Request(string control, string person, string last, string first, string dob, string zip)
        {
            DateTime now = DateTime.Now;
            return "ISA*00*          *01*SECRET63  *ZZ*I63CLINIC      *ZZ*MAILRX         *" + now.ToString("yyMMdd") + "*" + now.ToString("HHmm") +
                "*^*00501*" + control.PadLeft(9, '0') + "*0*T*:~GS*HS*I63CLINIC*MAILRX*" + now.ToString("yyyyMMdd") + "*" + now.ToString("HHmm") + "*" + control +
                "*X*005010X279A1~ST*270*0001*005010X279A1~BHT*0022*13*" + control + "*" + now.ToString("yyyyMMdd") + "*" + now.ToString("HHmm") +
                "~HL*1**20*1~NM1*2B*2*MAILRX*****PI*MAILRX~HL*2*1*21*1~NM1*1P*1*WELBY*MARCUS****XX*1234567893~HL*3*2*22*0~NM1*IL*1*" + last + "*" + first +
                "****MI*" + person + "~N3*12 ELM ST~N4*SPRINGFIELD*IL*" + zip + "~DMG*D8*" + dob + "*F~DTP*291*D8*" + now.ToString("yyyyMMdd") +
                "~EQ*30~SE*14*0001~GE*1*" + control + "~IEA*1*" + control.PadLeft(9, '0') + "~";
        }

        /// <summary>The request queued by the practice (its pending patient_eligibility row beside it), sent through the server side and its reply through the client side.</summary>
        private static void Send(string person, string x12)
        {
            OdbcDataSource dsn = new OdbcDataSource(Dsn, User, Password);
            MessageHandlerDictionary handlers = new MessageHandlerDictionary();
            Assert.True(handlers.LoadFromAssembly("GalraNo.GaldaRel.MessageHandlers.dll"));
            MessageHandler handler = handlers[GalraNo.NextMD.UtilityFunctions.ReplaceGuidChars(PortalGuid).ToUpper() + "RX270V2"];
            iQueueProcessorConfig clientConfig = new QueueProcessorConfigClient(dsn, "HANDLER TEST CLIENT", "TEST", false);
            iQueueProcessorConfig serverConfig = new QueueProcessorConfigServer(dsn, "HANDLER TEST SERVER", "TEST");
            serverConfig.LoadSettings();
            using (var cdb = new GalraNo.NextMD.Data.ClientDatabaseConnection(dsn))
            {
                GaldaRelExportMessage queued = new GaldaRelExportMessage { Type = "RX270V2", NXPracticeGUID = Practice, Message = x12 };
                Assert.True(queued.Save(cdb, new ServiceUserAccount()));
                cdb.ExecuteNonQuery("INSERT INTO patient_eligibility (erx_id, erx_type, eligibility_id, person_id, pbm_id, created_by, request_timestamp) " +
                    "VALUES (@id, 'LANTETO', @id, @person, '0', 7, now())", new SmartParam("@id", queued.Id), new SmartParam("@person", person));
                iGaldaRelMessage sent = new GaldaRelExportMessageCollection(cdb, queued.Id)[0];
                iGaldaRelMessage received = new GaldaRelExportMessageCollection(cdb, queued.Id)[0];
                iMessageProcessor client = handler.CreateObject(ref clientConfig, ref sent, false);
                iMessageProcessor server = handler.CreateObject(ref serverConfig, ref received, false);
                Assert.True(client.PreProcessClientMessage(cdb));
                Assert.True(server.ProcessMessageServer(), server.LastErrorMsg);
                Assert.True(client.PostProcessClientMessage(cdb, true, server.InformationMessage));
            }
        }

        [Fact]
        public void EligibilityRequestsGoToTheMailOrderNetworkAndEachPatientGetsItsCoverage()
        {
            Send(Persons[0], Request("6301", Persons[0], "COVERED", "CORA", "19750412", "627040001"));
            Send(Persons[1], Request("6302", Persons[1], "UNLISTED", "ULLA", "19800101", "62704"));

            using (var db = Db())
            {
                Assert.Equal(2, Convert.ToInt32(db.ExecuteScalar("SELECT COUNT(*) FROM rxh_eligibilities WHERE nx_practice_id = @p AND rxh_trans_id IN ('000006301', '000006302') " +
                    "AND request_text LIKE 'ISA%' AND response_text LIKE 'ISA%'", new SmartParam("@p", Practice))));
                foreach (string person in Persons)
                    using (var row = db.Query("SELECT pbm_id, pbm_name, pbm_member_id, plan_id, plan_name, group_id, bin_location_number, processor_control_number, eligible_ind, " +
                        "mail_order_authorized_ind, retail_authorized_ind, error_message_in_response_ind, error_description, interchange_control_number, created_by " +
                        "FROM patient_eligibility WHERE person_id = @person", System.Data.CommandBehavior.Default, new SmartParam("@person", person)))
                    {
                        Assert.True(row.Read());
                        object[] values = new object[row.FieldCount];
                        row.GetValues(values);
                        Assert.Equal(person == Persons[0]
                            ? new object[] { "PBM63", "MAILWAY PBM", "MBR6301", "PLAN63", "SILVER PLAN", "GRP63", "610063", "PCN63", "Y", "Y", "Y", "N", "", "6301", 7 }
                            : new object[] { "0", "", "", "", "", "", "", "", "N", "N", "N", "Y", "Reject reason 75\r\n", "6302", 7 }, values);
                        Assert.False(row.Read());
                    }
            }
        }
    }
}
