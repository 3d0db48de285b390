using System;
using System.IO;
using System.Text;
using System.Xml.Serialization;
using GalraNo.Core;
using GalraNo.Data;
using GalraNo.GaldaRel.Contracts;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Messages;
using GalraNo.GaldaRel.Practice;
using GalraNo.GaldaRel.Statements;
using GalraNo.NextMD.Messages;
using Xunit;

namespace GalraNo.PatientPortal.Handlers.Tests
{
    // STATEMENTS messages handed to their 138 handler through the handler list, as in ReferralNotificationTests.
    // The server takes a site's statement (its statement file attached) and stores it as HTML with the amount due and
    // guarantor read from the file; the client stores the statement the portal sent it. Each reads back from portal_statement.
    public class PortalStatementTests : IDisposable
    {
        private const string Dsn = "Interface58UD2";
        private const string User = "testuser";
        private const string Password = "<password>";
        private const string PortalGuid = "A008110D-5C45-4753-A286-0C88DAD7526A";
        private const string Practice = "I61S";
        private const string Person = "61620000-0000-4000-8000-0000000000C1";

        public PortalStatementTests()
        {
            Dispose();
            using (var db = Db())
            {
                db.ExecuteNonQuery("INSERT INTO practice (practice_id, practice_name, enterprise_id, delete_ind) VALUES (@id, 'I61 Statements', 'I61EN', 'N')",
                    new SmartParam("@id", Practice));
                db.ExecuteNonQuery("INSERT INTO profile (person_id, first_name, last_name, email_address, practice_id) VALUES (@id, 'Stella', 'Statement', 'stella.i61@patient.example', @p)",
                    new SmartParam("@id", Person), new SmartParam("@p", Practice));
            }
        }

        public void Dispose()
        {
            using (var db = Db())
            {
                db.ExecuteNonQuery("DELETE FROM portal_statement WHERE pin_guid = @id", new SmartParam("@id", Person));
                db.ExecuteNonQuery("DELETE FROM portal_message WHERE nx_practice_id = @p", new SmartParam("@p", Practice));
                db.ExecuteNonQuery("DELETE FROM profile WHERE person_id = @id", new SmartParam("@id", Person));
                db.ExecuteNonQuery("DELETE FROM practice WHERE practice_id = @p", new SmartParam("@p", Practice));
            }
        }

        private static DatabaseClient Db()
        {
            return new DatabaseClient(new InstanceMgr("GalraNo.PatientPortal.Handlers.Tests"), Dsn, User, Password);
        }

        /// <summary>A statement message of one side saved to wait, handed to its handler and processed; the statement's row id.</summary>
        private static string Process(bool server, GaldaRelStatement statement, string statementFile)
        {
            OdbcDataSource dsn = new OdbcDataSource(Dsn, User, Password);
            iQueueProcessorConfig cfg = server ? (iQueueProcessorConfig)new QueueProcessorConfigServer(dsn, "HANDLER TEST SERVER", "TEST") : new TestConfig(dsn);
            iGaldaRelMessage msg;
            GaldaRelMessageBase sent = server ? (GaldaRelMessageBase)new GaldaRelExportMessage() : new GaldaRelImportMessage();
            using (var cdb = new GalraNo.NextMD.Data.ClientDatabaseConnection(dsn))
            {
                sent.Type = "STATEMENTS";
                sent.NXPracticeGUID = Practice;
                using (StringWriter w = new StringWriter())
                {
                    new XmlSerializer(typeof(GaldaRelStatement)).Serialize(w, statement);
                    sent.Message = w.ToString();
                }
                if (statementFile != null)
                    sent.FileAttachment = new GaldaRelFileAttachment(sent, VirtualDirectories.OnlineStatements, Encoding.UTF8.GetBytes(statementFile));
                Assert.True(sent.Save(cdb, new ServiceUserAccount()));
                msg = server ? (iGaldaRelMessage)new GaldaRelExportMessageCollection(cdb, sent.Id)[0] : new GaldaRelImportMessageCollection(cdb, 0, new[] { "STATEMENTS" })[0];
            }
            MessageHandlerDictionary handlers = new MessageHandlerDictionary();
            Assert.True(handlers.LoadFromAssembly("GalraNo.GaldaRel.MessageHandlers.dll"));
            iMessageProcessor handler = handlers[GalraNo.NextMD.UtilityFunctions.ReplaceGuidChars(PortalGuid).ToUpper() + "STATEMENTS"].CreateObject(ref cfg, ref msg, false);
            Assert.True(server ? handler.ProcessMessageServer() : handler.ProcessMessageClient(), handler.LastErrorMsg);
            return server ? sent.Id : statement.Id;
        }

        private static object[] Row(string id)
        {
            using (var db = Db())
            using (var reader = db.Query("SELECT nx_practice_guid || pin_guid || patient_name || amount_due || paper_statement_flag, statement_file FROM portal_statement WHERE row_id = @id",
                System.Data.CommandBehavior.Default, new SmartParam("@id", id)))
            {
                Assert.True(reader.Read());
                return new object[] { reader.GetValue(0), reader.GetValue(1) };
            }
        }

        [Fact]
        public void ServerStoresEachStatementAsHtmlWithItsAmountDue()
        {
            foreach (string amount in new[] { "61.10", "62.20" })
            {
                string id = Process(true, new GaldaRelStatement { PinGUID = Person, PaperStatementFlag = amount == "61.10" },
                    "<Statement><GuarName>Stella Statement</GuarName><TotalAcctBal>" + amount + "</TotalAcctBal></Statement>");
                object[] row = Row(id);
                Assert.Equal(Practice + Person + "Stella Statement" + amount + (amount == "61.10" ? "Y" : "N"), row[0]);
                Assert.Contains("<td>TotalAcctBal</td>", (string)row[1]);
                Assert.Contains("<td>" + amount + "</td>", (string)row[1]);
            }
        }

        [Fact]
        public void ClientStoresEachStatementThePortalSent()
        {
            foreach (string amount in new[] { "61.30", "62.40" })
            {
                string id = Process(false, new GaldaRelStatement { NXPracticeGUID = Practice, PinGUID = Person, PatientName = "Stella Statement", AmountDue = amount,
                    StatementFile = "<html>" + amount + "</html>" }, null);
                Assert.Equal(new object[] { Practice + Person + "Stella Statement" + amount + "N", "<html>" + amount + "</html>" }, Row(id));
            }
        }
    }
}
