using System;
using System.Collections.Generic;
using System.IO;
using System.Xml.Serialization;
using GalraNo.Core;
using GalraNo.Data;
using GalraNo.GaldaRel.Appointments;
using GalraNo.GaldaRel.Contracts;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Medications;
using GalraNo.GaldaRel.Messages;
using GalraNo.GaldaRel.Practice;
using GalraNo.NextMD.Messages;
using Xunit;

namespace GalraNo.PatientPortal.Handlers.Tests
{
    // A practice's cancel of a booked appointment (APT_CANCEL after APTBOOK2), and the systems, enterprises,
    // practices (SYNC_SYS, SYNC_ENT, SYNC_PRACT) and patients' pharmacies (PATPHARM) their handlers store, two of each,
    // read back from the rows their readers read.
    public class AppointmentCancelAndSyncTests : IDisposable
    {
        private const string Dsn = "Interface58UD2";
        private const string User = "testuser";
        private const string Password = "<password>";
        private const string PortalGuid = "A008110D-5C45-4753-A286-0C88DAD7526A";
        private const string Practice = "5A61B000-0000-4000-8000-0000000000B1";
        private const string Person = "5A61B000-0000-4000-8000-0000000000C1";
        private const string ApptA = "5A61B000-0000-4000-8000-0000000000A1", ApptB = "5A61B000-0000-4000-8000-0000000000A2";
        private const string SysA = "5A61B000-0000-4000-8000-0000000000D1", SysB = "5A61B000-0000-4000-8000-0000000000D2";
        private const string PharmA = "5A61B000-0000-4000-8000-0000000000E1", PharmB = "5A61B000-0000-4000-8000-0000000000E2";
        private const string NxPracA = "5A61B000-0000-4000-8000-0000000000F1", NxPracB = "5A61B000-0000-4000-8000-0000000000F2";

        private static readonly string[] Types = { "APTBOOK2", "APT_CANCEL", "SYNC_SYS", "SYNC_ENT", "SYNC_PRACT", "PATPHARM" };

        private static readonly string[][] Rows =
        {
            new[] { "nx_appointment", "row_id", ApptA, ApptB }, new[] { "portal_system", "system_id", SysA, SysB },
            new[] { "enterprise", "enterprise_id", "61E01", "61E02" }, new[] { "practice", "practice_id", "6101", "6102" },
            new[] { "brilelix_practices", "practice_id", "6101", "6102" }, new[] { "pharmacy_definition", "row_id", PharmA, PharmB }
        };

        public AppointmentCancelAndSyncTests()
        {
            Clean();
        }

        public void Dispose()
        {
            Clean();
        }

        private static DatabaseClient Db()
        {
            return new DatabaseClient(new InstanceMgr("GalraNo.PatientPortal.Handlers.Tests"), Dsn, User, Password);
        }

        private static void Clean()
        {
            using (var db = Db())
            {
                foreach (string type in Types)
                    db.ExecuteNonQuery("DELETE FROM portal_message WHERE message_type = @type AND nx_practice_id = @practice",
                        new SmartParam("@type", type), new SmartParam("@practice", Practice));
                foreach (string[] row in Rows)
                    db.ExecuteNonQuery("DELETE FROM " + row[0] + " WHERE " + row[1] + " IN (@a, @b)", new SmartParam("@a", row[2]), new SmartParam("@b", row[3]));
            }
        }

        // Each payload goes as a message of its own, the server taking the one a site exported, the client the one the
        // portal sent it; each handler answers true.
        private static void Send(string type, bool server, params object[] payloads)
        {
            OdbcDataSource dsn = new OdbcDataSource(Dsn, User, Password);
            iQueueProcessorConfig cfg = server ? (iQueueProcessorConfig)new QueueProcessorConfigServer(dsn, "HANDLER TEST SERVER", "TEST") : new TestConfig(dsn);
            MessageHandlerDictionary handlers = new MessageHandlerDictionary();
            Assert.True(handlers.LoadFromAssembly("GalraNo.GaldaRel.MessageHandlers.dll"));
            foreach (object payload in payloads)
            {
                iGaldaRelMessage msg;
                using (var cdb = new GalraNo.NextMD.Data.ClientDatabaseConnection(dsn))
                {
                    GaldaRelMessageBase sent = server ? (GaldaRelMessageBase)new GaldaRelExportMessage() : new GaldaRelImportMessage();
                    sent.Type = type;
                    sent.NXPracticeGUID = Practice;
                    using (StringWriter w = new StringWriter())
                    {
                        new XmlSerializer(payload.GetType()).Serialize(w, payload);
                        sent.Message = w.ToString();
                    }
                    Assert.True(sent.Save(cdb, new ServiceUserAccount()));
                    msg = server ? (iGaldaRelMessage)new GaldaRelExportMessageCollection(cdb, sent.Id)[0]
                        : new GaldaRelImportMessageCollection(cdb, 100, new[] { type }).Find(m => m.Id == sent.Id);
                }
                iMessageProcessor processor = handlers[GalraNo.NextMD.UtilityFunctions.ReplaceGuidChars(PortalGuid).ToUpper() + type].CreateObject(ref cfg, ref msg, false);
                Assert.True(server ? processor.ProcessMessageServer() : processor.ProcessMessageClient());
            }
        }

        private static string Read(string select, string a, string b)
        {
            using (var db = Db())
                return Convert.ToString(db.ExecuteSmartValue(select, new SmartParam("@a", a), new SmartParam("@b", b)).Value);
        }

        private static EPMAppointment Appointment(string id, string status, bool canceled)
        {
            return new EPMAppointment { AppointmentId = id, NxPracticeId = Practice, PersonId = Person, AppointmentDate = new DateTime(2026, 12, 21, 9, 0, 0),
                Description = "PA61 checkup", Status = status, Canceled = canceled };
        }

        [Fact]
        public void PracticeCancelOfABookedAppointmentCancelsItsRowOnly()
        {
            Send("APTBOOK2", true, Appointment(ApptA, "Booked", false), Appointment(ApptB, "Booked", false));
            Send("APT_CANCEL", true, Appointment(ApptA, "Cancelled", true));

            Assert.Equal(ApptA + "CancelledY," + ApptB + "BookedN",
                Read("SELECT string_agg(row_id || status || cancel_ind, ',' ORDER BY row_id) FROM nx_appointment WHERE row_id IN (@a, @b)", ApptA, ApptB));
        }

        public static IEnumerable<object[]> SyncObjects()
        {
            yield return new object[] { "SYNC_SYS", true, new object[] { new GaldaRelSystem { Id = SysA, Name = "PA61 system A" }, new GaldaRelSystem { Id = SysB, Name = "PA61 system B" } },
                "SELECT string_agg(system_id || name, ',' ORDER BY system_id) FROM portal_system WHERE system_id IN (@a, @b)", SysA, SysB,
                SysA + "PA61 system A," + SysB + "PA61 system B" };
            yield return new object[] { "SYNC_ENT", true, new object[] { new GaldaRelEnterprise { Id = "61E01", Name = "PA61 Enterprise A", PrimaryNotificationEmail = "a@pa61.example" },
                new GaldaRelEnterprise { Id = "61E02", Name = "PA61 Enterprise B", PrimaryNotificationEmail = "b@pa61.example" } },
                "SELECT string_agg(enterprise_id || enterprise_name || primary_notification_email, ',' ORDER BY enterprise_id) FROM enterprise WHERE enterprise_id IN (@a, @b)",
                "61E01", "61E02", "61E01PA61 Enterprise Aa@pa61.example,61E02PA61 Enterprise Bb@pa61.example" };
            // A patient's pharmacy reaches the site, where the renewal screen finds it by the request's alternate pharmacy id.
            yield return new object[] { "PATPHARM", false, new object[] {
                new PatientAlternatePharmacy { Id = PharmA, Name = "PA61 Corner Pharmacy", NXPracticeID = Practice, City = "Springfield", Phone = "555-0161" },
                new PatientAlternatePharmacy { Id = PharmB, Name = "PA61 Night Pharmacy", NXPracticeID = Practice, City = "Shelbyville", Phone = "555-0162" } },
                "SELECT string_agg(name || city || phone, ',' ORDER BY row_id) FROM pharmacy_definition WHERE row_id IN (@a, @b) AND delete_ind = 'N'", PharmA, PharmB,
                "PA61 Corner PharmacySpringfield555-0161,PA61 Night PharmacyShelbyville555-0162" };
        }

        [Theory]
        [MemberData(nameof(SyncObjects))]
        public void SyncedObjectsAreStoredWhereTheirReadersReadThem(string type, bool server, object[] payloads, string select, string a, string b, string expected)
        {
            Send(type, server, payloads);

            Assert.Equal(expected, Read(select, a, b));
        }

        // The practice of the practice-management system (6101) is updated, the other one added; each is linked to its
        // portal id, which the PHR agents follow (brilelix_practices).
        [Fact]
        public void SyncedPracticesAreStoredAndLinkedToTheirPortalIds()
        {
            // A practice reads its web settings from the process's database when it is written or read as XML.
            if (InstanceMgr.ProcessInstance == null)
                InstanceMgr.InitializeProcessInstance(new InstanceMgr("GalraNo.PatientPortal.Handlers.Tests"));
            using (var db = Db())
                db.ExecuteNonQuery("INSERT INTO practice (enterprise_id, practice_id, practice_name, delete_ind) VALUES ('61E01', @a, 'PA61 old name', 'N')", new SmartParam("@a", "6101"));
            Send("SYNC_PRACT", true,
                new GaldaRelPractice { Id = NxPracA, PracticeId = "6101", EnterpriseId = "61E01", Name = "PA61 Practice A", FromEmail = "a@pa61.example" },
                new GaldaRelPractice { Id = NxPracB, PracticeId = "6102", EnterpriseId = "61E01", Name = "PA61 Practice B", FromEmail = "b@pa61.example" });

            Assert.Equal("6101PA61 Practice Aa@pa61.example" + NxPracA + ",6102PA61 Practice Bb@pa61.example" + NxPracB,
                Read("SELECT string_agg(p.practice_id || p.practice_name || p.from_email || b.nx_practice_id, ',' ORDER BY p.practice_id) FROM practice p " +
                "JOIN brilelix_practices b ON b.practice_id = p.practice_id WHERE p.practice_id IN (@a, @b)", "6101", "6102"));
        }
    }
}
