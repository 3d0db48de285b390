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
    // The client side of the medication-history (RXMEDHIST) requests (the eligibility requests'
    // round trip is in MailOrderEligibilityTests). A request waits in the practice's queue and is handed to its 138 handler through the handler list (as
    // in ReferralNotificationTests); the handler is given the reply as the export queue (140's LanteToExportQueue) gives it, and
    // what it keeps of the reply is read back.
    public class MedicationHistoryTests : IDisposable
    {
        private const string Dsn = "Interface58UD2";
        private const string User = "testuser";
        private const string Password = "<password>";
        private const string PortalGuid = "A008110D-5C45-4753-A286-0C88DAD7526A";
        private const string Practice = "I61RX";
        private const string Person = "61610000-0000-4000-8000-0000000000D1";
        private const string HistoryRequest = "6161000000004000800000000000D2A1";

        public MedicationHistoryTests()
        {
            Dispose();
        }

        public void Dispose()
        {
            using (var db = Db())
            {
                db.ExecuteNonQuery("DELETE FROM portal_message WHERE nx_practice_id = @p", new SmartParam("@p", Practice));
                db.ExecuteNonQuery("DELETE FROM erx_med_history WHERE person_id = @id", new SmartParam("@id", Person));
                db.ExecuteNonQuery("DELETE FROM erx_message_history WHERE person_id = @id", new SmartParam("@id", Person));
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
