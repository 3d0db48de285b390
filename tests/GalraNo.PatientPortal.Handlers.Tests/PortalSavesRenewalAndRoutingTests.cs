using System;
using System.IO;
using System.Linq;
using System.Xml.Serialization;
using GalraNo.Core;
using GalraNo.Data;
using GalraNo.GaldaRel.Communications;
using GalraNo.GaldaRel.Contracts;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Messages;
using GalraNo.GaldaRel.Practice;
using GalraNo.NextMD.Messages;
using Xunit;

namespace GalraNo.PatientPortal.Handlers.Tests
{
    // A portal message handed to its handler (138) through the handler list the queue processors
    // load from the handler assembly, as in PortalSavesTests.
    public class PortalSavesRenewalAndRoutingTests : IDisposable
    {
        private const string Dsn = "Interface58UD2";
        private const string User = "testuser";
        private const string Password = "<password>";
        private const string PortalGuid = "A008110D-5C45-4753-A286-0C88DAD7526A";
        private const string Row = "5C54C000-0000-4000-8000-0000000000A1";
        private const string Practice = "5C54C000-0000-4000-8000-0000000000B1";
        private const string Person = "5C54C000-0000-4000-8000-0000000000C1";
        private const string SubCategory = "5C54C000-0000-4000-8000-0000000000D1";
        private const string Identity = "5C54C000-0000-4000-8000-0000000000D2";
        private const string List = "5C54C000-0000-4000-8000-0000000000D3";

        public PortalSavesRenewalAndRoutingTests()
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
                db.ExecuteNonQuery("DELETE FROM portal_message WHERE message_type IN ('MED-RNW-RQ', 'SYNC_ROUT')");
                db.ExecuteNonQuery("DELETE FROM nx_med_renewal_item WHERE renewal_id = @id", new SmartParam("@id", Row));
                db.ExecuteNonQuery("DELETE FROM nx_med_renewal WHERE row_id = @id", new SmartParam("@id", Row));
                db.ExecuteNonQuery("DELETE FROM nx_msg_sub_category WHERE nx_practice_id = @practice", new SmartParam("@practice", Practice));
                db.ExecuteNonQuery("DELETE FROM nx_online_profile WHERE nx_practice_id = @practice", new SmartParam("@practice", Practice));
                db.ExecuteNonQuery("DELETE FROM nx_routing_list_member WHERE routing_list_id = @id", new SmartParam("@id", List));
                db.ExecuteNonQuery("DELETE FROM nx_routing_list WHERE nx_practice_id = @practice", new SmartParam("@practice", Practice));
            }
        }

        // The message a site exported (server) or the portal sent it (client), taken by the handler of its type.
        private static bool Process(string type, bool server, object payload)
        {
            OdbcDataSource dsn = new OdbcDataSource(Dsn, User, Password);
            iQueueProcessorConfig cfg = server ? (iQueueProcessorConfig)new QueueProcessorConfigServer(dsn, "HANDLER TEST SERVER", "TEST") : new TestConfig(dsn);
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
                msg = server ? (iGaldaRelMessage)new GaldaRelExportMessageCollection(cdb, 10, new[] { type })[0] : new GaldaRelImportMessageCollection(cdb, 10, new[] { type })[0];
            }
            MessageHandlerDictionary handlers = new MessageHandlerDictionary();
            Assert.True(handlers.LoadFromAssembly("GalraNo.GaldaRel.MessageHandlers.dll"));
            iMessageProcessor processor = handlers[GalraNo.NextMD.UtilityFunctions.ReplaceGuidChars(PortalGuid).ToUpper() + type].CreateObject(ref cfg, ref msg, false);
            return server ? processor.ProcessMessageServer() : processor.ProcessMessageClient();
        }

        // The renewal handler serves a request as well as a response: a patient's request reaches the practice and is stored.
        [Fact]
        public void RenewalRequestIsTakenByTheRenewalHandlerAndStored()
        {
            Assert.True(Process("MED-RNW-RQ", false, new GalraNo.GaldaRel.Medications.MedicationRenewalTransaction { Id = Row, NXPracticeGUID = Practice, NXPatientId = Person,
                Items = { new GalraNo.GaldaRel.Medications.MedicationRenewalItem { Id = "5C54C000-0000-4000-8000-0000000000A2", MedicationName = "PC54C lisinopril" } } }));

            using (var db = Db())
                Assert.Equal(Practice + Person + "PC54C lisinopril", Convert.ToString(db.ExecuteSmartValue("SELECT r.nx_practice_id || r.nx_patient_id || i.medication_name " +
                    "FROM nx_med_renewal r JOIN nx_med_renewal_item i ON i.renewal_id = r.row_id WHERE r.row_id = @id", new SmartParam("@id", Row)).Value));
        }

        // A practice's routing setup (SYNC_ROUT) is stored part by part, and the routing screens' lists read it back:
        // the sub-category, the online identity under it and the identity's routing list with its user and group.
        [Fact]
        public void RoutingSetupIsStoredAndReadBackByTheRoutingLists()
        {
            MsgRoutingExport export = new MsgRoutingExport { NxPracticeId = Practice,
                SubCategories = new MsgSubCategoriesCollection { new MsgSubCategory { Id = SubCategory, Name = "PC54C Sick visit", Description = "PC54C Sick visit",
                    Category = MessageCategories.Appointment, NxPracticeId = Practice } },
                OnlineIdentities = new OnlineIdentitiesCollection { new OnlineIdentity { Id = Identity, Name = "PC54C Dr Rowe", Category = MessageCategories.Appointment,
                    NxPracticeId = Practice, MsgSubCategoryId = SubCategory } },
                RoutingLists = new RoutingListsCollection { new RoutingList { Id = List, NxPractice = Practice, OnlineIdentityId = Identity, Category = MessageCategories.Appointment,
                    Members = { new EmrUser { Id = "5C54C000-0000-4000-8000-0000000000E1", Name = "PC54C nurse", PrincipalType = EmrPrincipalTypes.User },
                        new EmrUserGroup { Id = "5C54C000-0000-4000-8000-0000000000E2", Name = "PC54C front desk", PrincipalType = EmrPrincipalTypes.TaskGroup } } } } };

            Assert.True(Process("SYNC_ROUT", true, export));

            using (var cdb = new GalraNo.NextMD.Data.ClientDatabaseConnection(new OdbcDataSource(Dsn, User, Password)))
            {
                Assert.Equal("PC54C Sick visit", new MsgSubCategoriesCollection(cdb, MessageCategories.Appointment, Practice).Single().Name);
                OnlineIdentity identity = new OnlineIdentitiesCollection(cdb, MessageCategories.Appointment, Practice).Single();
                Assert.Equal("PC54C Dr Rowe" + SubCategory, identity.Name + identity.MsgSubCategoryId);
                RoutingList list = new RoutingListsCollection(cdb, Practice, MessageCategories.Appointment).GetByOnlineIdentity(Identity).Single();
                Assert.Equal("PC54C front desk " + (int)EmrPrincipalTypes.TaskGroup + ";PC54C nurse " + (int)EmrPrincipalTypes.User,
                    string.Join(";", list.Members.Select(m => m.Name + " " + (int)m.Type).OrderBy(s => s)));
            }
        }
    }
}
