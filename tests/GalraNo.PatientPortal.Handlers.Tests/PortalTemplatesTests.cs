using System;
using System.IO;
using System.Xml.Serialization;
using GalraNo.Core;
using GalraNo.Data;
using GalraNo.GaldaRel.Contracts;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Messages;
using GalraNo.GaldaRel.Practice;
using GalraNo.GaldaRel.Templates;
using GalraNo.NextMD.Data;
using GalraNo.NextMD.Messages;
using Xunit;

namespace GalraNo.PatientPortal.Handlers.Tests
{
    // The online form messages (POLICYUPLD, TPL_MBR_UP, POLICYASGN, TMP_MBR_C) handed to
    // their 138 handlers as the queue processor hands them (a waiting portal message read back by its id), on the
    // local database of db/setup.sh: each handler stores the object it receives.
    public class PortalTemplatesTests : IDisposable
    {
        private const string Dsn = "Interface58UD2";
        private const string User = "testuser";
        private const string Password = "<password>";
        private const string HandlerDll = "GalraNo.GaldaRel.MessageHandlers.dll";
        private const string PortalGuid = "A008110D-5C45-4753-A286-0C88DAD7526A";
        private const string Practice = "54BP";
        private const string Enterprise = "54BEN";
        private const string SetId = "54B00000-0000-0000-0000-00000000005E";
        private const string AssignmentId = "54B00000-0000-0000-0000-0000000000A5";
        private static readonly string[] MemberIds = { "54B00000-0000-0000-0000-0000000000B1", "54B00000-0000-0000-0000-0000000000B2" };

        private readonly TestConfig config = new TestConfig(new OdbcDataSource(Dsn, User, Password));

        public PortalTemplatesTests()
        {
            Clean();
            using (var db = Db())
                db.ExecuteNonQuery("INSERT INTO practice (practice_id, practice_name, enterprise_id, delete_ind) VALUES (@id, 'portalB Practice', @enterprise, 'N')",
                    new SmartParam("@id", Practice), new SmartParam("@enterprise", Enterprise));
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
                db.ExecuteNonQuery("DELETE FROM portal_message WHERE nx_practice_id = @p", new SmartParam("@p", Practice));
                db.ExecuteNonQuery("DELETE FROM nx_template_set WHERE row_id = @id", new SmartParam("@id", SetId));
                db.ExecuteNonQuery("DELETE FROM nx_template_set_member WHERE template_set_id = @id", new SmartParam("@id", SetId));
                db.ExecuteNonQuery("DELETE FROM template_assignment WHERE row_id = @id", new SmartParam("@id", AssignmentId));
                db.ExecuteNonQuery("DELETE FROM nx_patient_template_data WHERE assignment_id = @id", new SmartParam("@id", AssignmentId));
                db.ExecuteNonQuery("DELETE FROM practice WHERE practice_id = @p", new SmartParam("@p", Practice));
            }
        }

        private static string Xml<T>(T payload)
        {
            using (StringWriter w = new StringWriter())
            {
                new XmlSerializer(typeof(T)).Serialize(w, payload);
                return w.ToString();
            }
        }

        private static ClientDatabaseConnection Connect()
        {
            return new ClientDatabaseConnection(new OdbcDataSource(Dsn, User, Password));
        }

        /// <summary>The handler of a waiting message's type, as the processor creates it.</summary>
        private iMessageProcessor Handler(iGaldaRelMessage msg)
        {
            MessageHandlerDictionary handlers = new MessageHandlerDictionary();
            Assert.True(handlers.LoadFromAssembly(HandlerDll));
            iQueueProcessorConfig cfg = config;
            return handlers[GalraNo.NextMD.UtilityFunctions.ReplaceGuidChars(PortalGuid).ToUpper() + msg.Type].CreateObject(ref cfg, ref msg, false);
        }

        /// <summary>A message the site sends (E) or receives (I), saved to wait and read back as the processor reads it.</summary>
        private static iGaldaRelMessage Queue(string type, string xml, bool import = false)
        {
            GaldaRelMessageBase msg = import ? (GaldaRelMessageBase)new GaldaRelImportMessage() : new GaldaRelExportMessage();
            msg.Type = type;
            msg.MessageTypeGUID = PortalGuid;
            msg.NXPracticeGUID = Practice;
            msg.Message = xml;
            using (ClientDatabaseConnection cdb = Connect())
            {
                Assert.True(msg.Save(cdb, null));
                if (import)
                    return new GaldaRelImportMessageCollection(cdb, 0, new[] { type }).Find(m => m.Id == msg.Id);
                return new GaldaRelExportMessageCollection(cdb, msg.Id)[0];
            }
        }

        private static string Scalar(string sql, params SmartParam[] parms)
        {
            using (var db = Db())
                return db.ExecuteSmartValue(sql, parms).GetString();
        }

        [Fact]
        public void TemplateSetMembersAssignmentAndFormsAreStoredByTheirHandlers()
        {
            GaldaRelTemplateSet set = new GaldaRelTemplateSet { Id = SetId, Name = "portalB intake", NxPracticeId = Practice, PrepopulateDemographicData = true, Comments = "54b" };
            Assert.True(Handler(Queue("POLICYUPLD", Xml(set))).ProcessMessageServer());
            for (int i = 0; i < MemberIds.Length; i++)
            {
                GaldaRelTemplateSetMember member = new GaldaRelTemplateSetMember { Id = MemberIds[i], Name = "portalB form " + i, TemplateSetId = SetId, EMRTemplateId = "EMR-54B-" + i, Order = i };
                Assert.True(Handler(Queue("TPL_MBR_UP", Xml(member))).ProcessMessageServer());
            }
            Assert.Equal("portalB intake|Y|54b", Scalar("SELECT name || '|' || prepopulate_ind || '|' || comments FROM nx_template_set WHERE row_id = @id", new SmartParam("@id", SetId)));
            Assert.Equal("EMR-54B-1", Scalar("SELECT emr_template_id FROM nx_template_set_member WHERE row_id = @id", new SmartParam("@id", MemberIds[1])));

            // The assignment: on the site its set's members are read and each gets a prefilled form to send
            // (TMP_MBR_C); on the server the assignment and the forms are stored.
            GaldaRelTemplateAssignment assignment = new GaldaRelTemplateAssignment
            {
                Id = AssignmentId, TemplateSetId = SetId, NxPracticeId = Practice, PersonId = "54B-PATIENT", EMRPersonID = "54B-PERSON",
                CurrentState = GaldaRelTemplateState.Assigned, DateAssigned = new DateTime(2026, 12, 1, 8, 0, 0), DontSentEmailNotification = true
            };
            iGaldaRelMessage assign = Queue("POLICYASGN", Xml(assignment));
            using (ClientDatabaseConnection cdb = Connect())
                Assert.True(Handler(assign).PreProcessClientMessage(cdb));
            Assert.True(Handler(assign).ProcessMessageServer());
            Assert.Equal("54B-PERSON|1", Scalar("SELECT emr_person_id || '|' || current_state FROM template_assignment WHERE row_id = @id", new SmartParam("@id", AssignmentId)));

            GaldaRelExportMessageCollection forms;
            using (ClientDatabaseConnection cdb = Connect())
                forms = new GaldaRelExportMessageCollection(cdb, 0, new[] { "TMP_MBR_C" });
            forms.RemoveAll(m => m.NXPracticeGUID != Practice);
            Assert.Equal(2, forms.Count);
            foreach (GaldaRelExportMessage form in forms)
                Assert.True(Handler(form).ProcessMessageServer());
            foreach (string memberId in MemberIds)
                Assert.Contains("<FirstName", Scalar("SELECT data FROM nx_patient_template_data WHERE assignment_id = @assignment_id AND member_id = @id",
                    new SmartParam("@assignment_id", AssignmentId), new SmartParam("@id", memberId)));

            // The patient's completed form comes back to the site, which stores it over the prefilled one.
            GaldaRelPatientTemplateData completed = new GaldaRelPatientTemplateData(MemberIds[0], AssignmentId, "<Intake><Answers><Smoker>No</Smoker></Answers></Intake>")
            {
                Id = Scalar("SELECT row_id FROM nx_patient_template_data WHERE member_id = @id", new SmartParam("@id", MemberIds[0])),
                CurrentState = GaldaRelTemplateState.Completed
            };
            Assert.True(Handler(Queue("TMP_MBR_C", Xml(completed), true)).ProcessMessageClient());
            Assert.Equal("2|<Intake><Answers><Smoker>No</Smoker></Answers></Intake>",
                Scalar("SELECT current_state || '|' || data FROM nx_patient_template_data WHERE member_id = @id", new SmartParam("@id", MemberIds[0])));
        }
    }
}
