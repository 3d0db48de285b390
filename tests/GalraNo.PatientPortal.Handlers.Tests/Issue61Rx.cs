using System;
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
    // Issue 61 item 1: the client side of the mail-order eligibility (RX270V2) and medication-history (RXMEDHIST)
    // requests. A request waits in the practice's queue and is handed to its 138 handler through the handler list (as
    // in Issue61Handlers); the handler is given the reply as the export queue (140's LanteToExportQueue) gives it, and
    // what it keeps of the reply is read back.
    public class Issue61Rx : IDisposable
    {
        private const string Dsn = "Interface58UD2";
        private const string User = "testuser";
        private const string Password = "<password>";
        private const string PortalGuid = "A008110D-5C45-4753-A286-0C88DAD7526A";
        private const string Practice = "I61RX";
        private const string Person = "61610000-0000-4000-8000-0000000000D1";
        private const string Version = "5.8.0.64";
        private const string HistoryRequest = "6161000000004000800000000000D2A1";

        public Issue61Rx()
        {
            Dispose();
            using (var db = Db())
                db.ExecuteNonQuery("INSERT INTO nextmd_db_version (version_number) VALUES (@v)", new SmartParam("@v", Version));
        }

        public void Dispose()
        {
            using (var db = Db())
            {
                db.ExecuteNonQuery("DELETE FROM portal_message WHERE nx_practice_id = @p", new SmartParam("@p", Practice));
                db.ExecuteNonQuery("DELETE FROM patient_eligibility WHERE person_id = @id", new SmartParam("@id", Person));
                db.ExecuteNonQuery("DELETE FROM erx_med_history WHERE person_id = @id", new SmartParam("@id", Person));
                db.ExecuteNonQuery("DELETE FROM erx_message_history WHERE person_id = @id", new SmartParam("@id", Person));
                db.ExecuteNonQuery("DELETE FROM nextmd_db_version WHERE version_number = @v", new SmartParam("@v", Version));
            }
        }

        private static DatabaseClient Db()
        {
            return new DatabaseClient(new InstanceMgr("GalraNo.PatientPortal.Handlers.Tests"), Dsn, User, Password);
        }

        /// <summary>A request of the practice, queued to go to the portal server and handed to the handler of its type.</summary>
        private static iMessageProcessor Handler(string type, string message, out string id)
        {
            OdbcDataSource dsn = new OdbcDataSource(Dsn, User, Password);
            iQueueProcessorConfig cfg = new QueueProcessorConfigClient(dsn, "HANDLER TEST CLIENT", "TEST", false);
            iGaldaRelMessage msg;
            using (var cdb = new GalraNo.NextMD.Data.ClientDatabaseConnection(dsn))
            {
                GaldaRelExportMessage queued = new GaldaRelExportMessage { Type = type, NXPracticeGUID = Practice, Message = message };
                Assert.True(queued.Save(cdb, new ServiceUserAccount()));
                msg = new GaldaRelExportMessageCollection(cdb, queued.Id)[0];
                id = msg.Id;
            }
            MessageHandlerDictionary handlers = new MessageHandlerDictionary();
            Assert.True(handlers.LoadFromAssembly("GalraNo.GaldaRel.MessageHandlers.dll"));
            return handlers[GalraNo.NextMD.UtilityFunctions.ReplaceGuidChars(PortalGuid).ToUpper() + type].CreateObject(ref cfg, ref msg, false);
        }

        /// <summary>The request's pre- and post-processing around the server's reply, as the export queue runs them.</summary>
        private static void Reply(iMessageProcessor handler, string reply)
        {
            using (var cdb = new GalraNo.NextMD.Data.ClientDatabaseConnection(new OdbcDataSource(Dsn, User, Password)))
            {
                Assert.True(handler.PreProcessClientMessage(cdb));
                Assert.True(handler.PostProcessClientMessage(cdb, true, reply));
            }
        }

        [Fact]
        public void EligibilityReplyGivesThePatientTheCoverageOfThe271()
        {
            string request;
            iMessageProcessor handler = Handler("RX270V2", "ISA", out request);
            using (var db = Db())
                db.ExecuteNonQuery("INSERT INTO patient_eligibility (erx_id, erx_type, eligibility_id, person_id, pbm_id, created_by, request_timestamp) " +
                    "VALUES (@id, 'LANTETO', @id, @person, '0', 7, now())", new SmartParam("@id", request), new SmartParam("@person", Person));

            // The reply as the portal server gives it back: with the practice's own control number (4821), without its zeros.
            string x12 = "ISA*00*          *00*          *ZZ*LANTETO        *ZZ*GALRANO        *240315*1405*^*00501*4821*0*T*:~" +
                "GS*HB*LANTETO*GALRANO*20240315*1405*4821*X*005010X279A1~ST*271*0001*005010X279A1~BHT*0022*11*4821*20240315*1405~" +
                "HL*1**20*1~NM1*2B*2*MAILRX PBM*****PI*PBM61~HL*2*1*21*1~NM1*1P*1*WELBY*MARCUS****XX*1234567893~" +
                "HL*3*2*22*0~NM1*IL*1*REFERRED*RENA****MI*MBR6161~N3*1 MAIN ST~N4*SPRINGFIELD*IL*62701~DMG*D8*19800101*F~" +
                "EB*1**30**GOLD PLAN~REF*18*PLAN61*GOLD PLAN~REF*6P*GRP61*GROUP 61~REF*N6*610014*PCN61~EB*1**90~" +
                "SE*19*0001~GE*1*4821~IEA*1*4821~";
            Reply(handler, GalraNo.NextMD.UtilityFunctions.Base64Encode(x12));

            using (var db = Db())
            using (var row = db.Query("SELECT pbm_id, pbm_member_id, plan_id, plan_name, group_id, bin_location_number, eligible_ind, " +
                "mail_order_authorized_ind, retail_authorized_ind, patient_dob, created_by, interchange_control_number FROM patient_eligibility WHERE person_id = @person",
                System.Data.CommandBehavior.Default, new SmartParam("@person", Person)))
            {
                Assert.True(row.Read());
                Assert.Equal(new object[] { "PBM61", "MBR6161", "PLAN61", "GOLD PLAN", "GRP61", "610014", "Y", "Y", "N", "19800101", 7, "4821" },
                    new object[] { row.GetString(0), row.GetString(1), row.GetString(2), row.GetString(3), row.GetString(4), row.GetString(5),
                        row.GetString(6), row.GetString(7), row.GetString(8), row.GetString(9), Convert.ToInt32(row.GetValue(10)), row.GetString(11) });
                Assert.False(row.Read());
            }
        }

        [Fact]
        public void MedicationHistoryReplyIsKeptForThePatientAndAnswersItsRequest()
        {
            const string ns = "xmlns=\"http://www.surescripts.com/messaging\" version=\"10.6\"";
            string patient = "<Patient><Identification><PatientID>" + Person + "</PatientID></Identification><Name><LastName>REFERRED</LastName><FirstName>RENA</FirstName></Name></Patient>";
            iMessageProcessor handler = Handler("RXMEDHIST", "<Message " + ns + "><Header><To Qualifier=\"LanteTo\">MAILRX</To><From>I61CLINIC</From>" +
                "<MessageID>" + HistoryRequest + "</MessageID><RelatesToMessageID>000004821</RelatesToMessageID><SentTime>2024-03-15T14:05:00</SentTime></Header>" +
                "<Body><RxHistoryRequest><Prescriber><Identification><DEANumber>AW1234563</DEANumber></Identification></Prescriber>" + patient + "</RxHistoryRequest></Body></Message>", out _);
            string request = GalraNo.Erx.Utility.ToGuid(HistoryRequest);
            using (var db = Db())
                db.ExecuteNonQuery("INSERT INTO erx_message_history (message_id, erx_type, message_type, person_id) VALUES (@id, 'LANTETO', 'RxHistoryRequest', @person)",
                    new SmartParam("@id", request), new SmartParam("@person", Person));

            string reply = "<Message " + ns + "><Header><To>I61CLINIC</To><From>MAILRX</From><MessageID>6161000000004000800000000000D2B1</MessageID>" +
                "<RelatesToMessageID>" + HistoryRequest + "</RelatesToMessageID><SentTime>2024-03-15T14:06:00</SentTime></Header><Body><MedicationHistoryResponse>" +
                "<Response><Approved/></Response>" + patient + "<MedicationDispensed><DrugDescription>LISINOPRIL 10 MG TABLET</DrugDescription>" +
                "<Quantity><Value>30</Value></Quantity><LastFillDate><Date>2024-03-01</Date></LastFillDate></MedicationDispensed></MedicationHistoryResponse></Body></Message>";
            Reply(handler, reply);

            using (var db = Db())
            {
                using (var row = db.Query("SELECT part_index, part_count, message, sent_from, relates_to_message_id FROM erx_med_history WHERE person_id = @person",
                    System.Data.CommandBehavior.Default, new SmartParam("@person", Person)))
                {
                    Assert.True(row.Read());
                    Assert.Equal(new object[] { 1, 1, reply, "MAILRX", request },
                        new object[] { Convert.ToInt32(row.GetValue(0)), Convert.ToInt32(row.GetValue(1)), row.GetString(2), row.GetString(3), row.GetString(4) });
                    Assert.False(row.Read());
                }
                Assert.Equal(1, Convert.ToInt32(db.ExecuteScalar("SELECT COUNT(*) FROM erx_message_history WHERE message_id = @id AND response_message = @reply " +
                    "AND response_type = 'MedicationHistoryResponse'", new SmartParam("@id", request), new SmartParam("@reply", reply))));
            }
        }
    }
}
