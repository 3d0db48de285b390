using System;
using System.Collections.Generic;
using System.IO;
using System.Net;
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
    // A waiting referral notice (REF-EMAIL) is handed to its 138 handler through the handler list the
    // queue processors load (the handler is made with the (config, message, bool) constructor), as in
    // PortalSavesTests; a notice of each kind for a patient of the practice is processed and taken off the
    // queue (the other three types: MedicationHistoryTests, MailOrderEligibilityTests, PortalStatementTests). The patient of each
    // notice is mailed the practice's text of its kind, through the server's SMTP SERVER setting (127.0.0.1, port 25),
    // where the test's mail server takes it.
    public class ReferralNotificationTests : IDisposable
    {
        private const string Dsn = "Interface58UD2";
        private const string User = "testuser";
        private const string Password = "<password>";
        private const string PortalGuid = "A008110D-5C45-4753-A286-0C88DAD7526A";
        private const string Practice = "I61P";
        private const string Person = "61610000-0000-4000-8000-0000000000C1";

        public ReferralNotificationTests()
        {
            Dispose();
            using (var db = Db())
            {
                db.ExecuteNonQuery("INSERT INTO practice (practice_id, practice_name, enterprise_id, delete_ind) VALUES (@id, 'I61 Practice', 'I61EN', 'N')",
                    new SmartParam("@id", Practice));
                db.ExecuteNonQuery("INSERT INTO profile (person_id, first_name, last_name, email_address, practice_id) VALUES (@id, 'Rena', 'Referred', 'rena.i61@patient.example', @p)",
                    new SmartParam("@id", Person), new SmartParam("@p", Practice));
                foreach (int text in new[] { 126000, 127000 })
                    db.ExecuteNonQuery("INSERT INTO practice_web_text (row_id, nx_practice_id, text_id, text_value) VALUES (@row, @p, @text, @value)", new SmartParam("@row", Practice + text),
                        new SmartParam("@p", Practice), new SmartParam("@text", text), new SmartParam("@value", text == 127000 ? "Your referral was sent." : "Your referral was received."));
            }
        }

        public void Dispose()
        {
            using (var db = Db())
            {
                db.ExecuteNonQuery("DELETE FROM portal_message WHERE nx_practice_id = @p", new SmartParam("@p", Practice));
                db.ExecuteNonQuery("DELETE FROM profile WHERE person_id = @id", new SmartParam("@id", Person));
                db.ExecuteNonQuery("DELETE FROM practice_web_text WHERE nx_practice_id = @p", new SmartParam("@p", Practice));
                db.ExecuteNonQuery("DELETE FROM practice WHERE practice_id = @p", new SmartParam("@p", Practice));
            }
        }

        private static DatabaseClient Db()
        {
            return new DatabaseClient(new InstanceMgr("GalraNo.PatientPortal.Handlers.Tests"), Dsn, User, Password);
        }

        /// <summary>A message the site exported (the server's side), saved to wait and handed to the handler of its type.</summary>
        private static iMessageProcessor Handler(string type, string xml)
        {
            OdbcDataSource dsn = new OdbcDataSource(Dsn, User, Password);
            iQueueProcessorConfig cfg = new QueueProcessorConfigServer(dsn, "HANDLER TEST SERVER", "TEST");
            cfg.LoadSettings();
            iGaldaRelMessage msg;
            using (var cdb = new GalraNo.NextMD.Data.ClientDatabaseConnection(dsn))
            {
                GaldaRelExportMessage sent = new GaldaRelExportMessage { Type = type, NXPracticeGUID = Practice, MessageParam7 = Person, Message = xml };
                Assert.True(sent.Save(cdb, new ServiceUserAccount()));
                msg = new GaldaRelExportMessageCollection(cdb, sent.Id)[0];
            }
            MessageHandlerDictionary handlers = new MessageHandlerDictionary();
            Assert.True(handlers.LoadFromAssembly("GalraNo.GaldaRel.MessageHandlers.dll"));
            return handlers[GalraNo.NextMD.UtilityFunctions.ReplaceGuidChars(PortalGuid).ToUpper() + type].CreateObject(ref cfg, ref msg, false);
        }

        [Fact]
        public void ReferralNoticesAreTakenByTheirHandlerAndProcessed()
        {
            List<string> mails = new List<string>();
            TcpListener smtp = new TcpListener(IPAddress.Loopback, 25);
            smtp.Start();
            new Thread(() => Receive(smtp, mails)) { IsBackground = true }.Start();
            foreach (string notice in new[] { "<ReferralSentNotificationData><PatientId>" + Person + "</PatientId></ReferralSentNotificationData>",
                "<Referral><ReferralReceivedNotificationData><PatientId>" + Person + "</PatientId></ReferralReceivedNotificationData></Referral>" })
            {
                iMessageProcessor referral = Handler("REF-EMAIL", notice);
                Assert.IsType<GalraNo.GaldaRel.MessageHandlers.ReferralNotification>(referral);
                Assert.True(referral.ProcessMessageServer());
            }
            using (var db = Db())
                Assert.Equal(0, Convert.ToInt32(db.ExecuteScalar("SELECT COUNT(*) FROM portal_message WHERE message_type = 'REF-EMAIL' AND nx_practice_id = @p",
                    new SmartParam("@p", Practice))));
            smtp.Stop();
            Assert.Equal(2, mails.Count);
            Assert.Contains("RCPT TO:<rena.i61@patient.example>", mails[0]);
            Assert.Contains("Your referral was sent.", mails[0]);
            Assert.Contains("RCPT TO:<rena.i61@patient.example>", mails[1]);
            Assert.Contains("Your referral was received.", mails[1]);
        }

        /// <summary>A mail server's side of SMTP: each message taken, its commands and text, until the listener stops.</summary>
        private static void Receive(TcpListener smtp, List<string> mails)
        {
            while (true)
            {
                TcpClient client;
                try { client = smtp.AcceptTcpClient(); }
                catch (SocketException) { return; }
                using (client)
                using (NetworkStream stream = client.GetStream())
                {
                    StreamReader reader = new StreamReader(stream);
                    StreamWriter writer = new StreamWriter(stream) { NewLine = "\r\n", AutoFlush = true };
                    string mail = string.Empty, line;
                    bool data = false;
                    writer.WriteLine("220 localhost");
                    while ((line = reader.ReadLine()) != null && !line.StartsWith("QUIT", StringComparison.OrdinalIgnoreCase))
                    {
                        mail += line + "\n";
                        if (data && line == ".")
                        {
                            lock (mails)
                                mails.Add(mail);
                            mail = string.Empty;
                            data = false;
                        }
                        else if (data)
                            continue;
                        else
                            data = line.StartsWith("DATA", StringComparison.OrdinalIgnoreCase);
                        writer.WriteLine(data ? "354 go on" : "250 OK");
                    }
                    if (line != null)
                        writer.WriteLine("221 bye");
                }
            }
        }
    }
}
