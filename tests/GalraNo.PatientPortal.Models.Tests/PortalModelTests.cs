using System;
using System.Collections.Generic;
using System.Linq;
using GalraNo.Core;
using GalraNo.Data;
using GalraNo.GaldaRel;
using GalraNo.GaldaRel.Contracts;
using GalraNo.GaldaRel.Core;
using GalraNo.GaldaRel.Managers;
using GalraNo.GaldaRel.Models;
using GalraNo.NextMD.Contracts;
using GalraNo.NextMD.Models;
using Moq;
using Xunit;

namespace GalraNo.PatientPortal.Models.Tests
{
    // The portal's administration models (055) on the local database of db/setup.sh (DSN Interface58UD2,
    // tables of db/260_portal_admin.sql), each driven through its presenter's events as a screen drives it.
    public class PortalModelTests : IDisposable
    {
        internal const string Dsn = "Interface58UD2";
        const string Practice = "TST-PRACTICE-055";
        const string EmrPractice = "TST-EMR-055";

        readonly GaldaRelSessionGlobals session;

        static PortalModelTests()
        {
            if (InstanceMgr.ProcessInstance == null)
                InstanceMgr.InitializeProcessInstance(new InstanceMgr("GalraNo.PatientPortal.Models.Tests"));
            new DatabaseClient(InstanceMgr.ProcessInstance, Dsn, "testuser", "<password>").Dispose();
        }

        public PortalModelTests()
        {
            Clean();
            session = new GaldaRelSessionGlobals
            {
                CurrentUserId = "TST-USER",
                User = new GalraNo.NextMD.Core.NGWebEntity("TST-USER", "Test User"),
                CurrentPracticeEmrId = EmrPractice,
                CurrentPractice = new GalraNo.GaldaRel.Practice.GaldaRelPractice { Id = Practice, PracticeId = EmrPractice }
            };
        }

        public void Dispose()
        {
            Clean();
        }

        static void Exec(string sql, params SmartParam[] parms)
        {
            using (var db = new DatabaseClient())
                db.ExecuteNonQuery(sql, parms);
        }

        static void Clean()
        {
            foreach (string t in new[] { "nx_routing_rule", "nx_notification_template", "nx_practice_web_text", "nx_appt_cancel_reason" })
                Exec("DELETE FROM " + t + " WHERE nx_practice_id = @p", new SmartParam("@p", Practice));
            foreach (string t in new[] { "nx_location", "nx_epm_resource", "nx_epm_event", "nx_provider" })
                Exec("DELETE FROM " + t + " WHERE practice_id = @p", new SmartParam("@p", EmrPractice));
            Exec("DELETE FROM nx_appt_status_history WHERE appointment_id LIKE 'TST-%'");
            Exec("DELETE FROM nx_appointment WHERE nx_practice_id = @p", new SmartParam("@p", Practice));
        }

        static void Location(string id, string name, bool schedulable)
        {
            Exec("INSERT INTO nx_location (row_id, name, practice_id, is_patient_schedulable) VALUES (@id, @name, @p, @s)",
                new SmartParam("@id", id), new SmartParam("@name", name), new SmartParam("@p", EmrPractice), new SmartParam("@s", schedulable ? 1 : 0));
        }

        [Fact]
        public void RoutingRulesOfANewPracticeGetTheirRootsAndFallbackLocationsAndSurviveASave()
        {
            Location("TST-LOC-1", "Main Office", true);
            Location("TST-LOC-2", "Lab Only", false);
            var presenter = new Mock<IPresenterRoutingRulesApts>();
            GaldaRelRoutingNode fallback = null;
            presenter.SetupSet(p => p.CancelFallBackNode = It.IsAny<GaldaRelRoutingNode>()).Callback<GaldaRelRoutingNode>(n => fallback = n);
            GaldaRelSessionGlobals s = session;

            new ModelRoutingRulesAppointments(presenter.Object, ref s);
            presenter.Raise(p => p.OnRoutingNodeSaved += null);

            presenter.Verify(p => p.ShowMessage("The changes have been saved successfully."));
            var manager = new RoutingRuleManager(session);
            Assert.Single(manager.FetchRoutingRules(Practice), n => n.NodeType == GaldaRelRoutingNodeTypes.Top);
            Assert.Single(manager.FetchEnrollRoutingRules(Practice), n => n.NodeType == GaldaRelRoutingNodeTypes.EnrollTop);
            GaldaRelRoutingNode[] cancel = manager.FetchCancelRoutingRules(Practice);
            GaldaRelRoutingNode stored = Assert.Single(cancel, n => n.NodeType == GaldaRelRoutingNodeTypes.Location);
            Assert.Equal("TST-LOC-1", stored.NodeObjectId);
            Assert.Equal(fallback.Id, stored.ParentId);

            // A second opening finds the stored roots and adds none.
            presenter = new Mock<IPresenterRoutingRulesApts>();
            new ModelRoutingRulesAppointments(presenter.Object, ref s);
            presenter.Raise(p => p.OnRoutingNodeSaved += null);
            Assert.Equal(cancel.Length, manager.FetchCancelRoutingRules(Practice).Length);
            Assert.Single(manager.FetchRoutingRules(Practice), n => n.NodeType == GaldaRelRoutingNodeTypes.Top);
        }

        [Fact]
        public void RoutingRulesThatCannotBeStoredShowTheManagersErrors()
        {
            var manager = new RoutingRuleManager(session);
            var bad = new GaldaRelRoutingNode { Name = new string('x', 300), NxPracticeId = Practice, ParentId = string.Empty };

            Assert.False(manager.Save(new List<GaldaRelRoutingNode> { bad }, session.User));
            Assert.NotEmpty(manager.GetValidationErrors());
            Assert.Empty(manager.FetchRoutingRules(Practice));
        }

        [Fact]
        public void ProviderSearchListsMatchesAndKeepsEarlierPicksSelected()
        {
            foreach (var p in new[] { ("TST-PRV-1", "Smith"), ("TST-PRV-2", "Smythe"), ("TST-PRV-3", "Jones") })
                Exec("INSERT INTO nx_provider (row_id, name, practice_id) VALUES (@id, @name, @p)",
                    new SmartParam("@id", p.Item1), new SmartParam("@name", p.Item2), new SmartParam("@p", EmrPractice));
            var presenter = new Mock<IPresenterMultiSelectList>();
            NGWebNameValuePair[] shown = null;
            presenter.SetupSet(p => p.Values = It.IsAny<NGWebNameValuePair[]>()).Callback<NGWebNameValuePair[]>(v => shown = v);
            GaldaRelSessionGlobals s = session;
            var model = new ModelSearchProviders(ref s, presenter.Object);

            presenter.Raise(p => p.OnSearch += null, "Sm*");
            Assert.Equal(new[] { "Smith", "Smythe" }, shown.Select(v => v.Name).ToArray());
            presenter.Raise(p => p.OnListItemSelected += null, shown[1]);

            presenter.Raise(p => p.OnSearch += null, "*");
            Assert.Equal(3, shown.Length);
            Assert.Equal(new[] { "Smythe" }, shown.Where(v => v.IsSelected).Select(v => v.Name).ToArray());
            Assert.Equal("TST-PRV-2", Assert.Single(model.SelectedItems).Id);
        }

        [Fact]
        public void CancellingAnAppointmentMarksItAndRecordsWhoCancelled()
        {
            Exec("INSERT INTO nx_appointment (row_id, nx_practice_id, person_id, appt_date, description) VALUES ('TST-APPT-1', @p, 'TST-PERSON', @d, 'Checkup')",
                new SmartParam("@p", Practice), new SmartParam("@d", DateTime.Today.AddDays(3)));
            Exec("INSERT INTO nx_appt_cancel_reason (row_id, name, nx_practice_id) VALUES ('TST-RSN-1', 'Schedule conflict', @p)", new SmartParam("@p", Practice));
            var presenter = new Mock<ICancelationReasons>();
            presenter.SetupGet(p => p.NXPracticeId).Returns(Practice);
            GaldaRelSessionGlobals s = session;
            var model = new ModelApptCancelReasons(presenter.Object, ref s);
            presenter.VerifySet(p => p.ReasonsList = It.Is<ApptCancelReason[]>(r => r.Single().Name == "Schedule conflict"));

            Assert.True(model.CancelAppointment("TST-APPT-1", "TST-RSN-1", "TST-EMR-USER"));

            var manager = new AppointmentManager(session);
            var appt = manager.GetAppointmentById("TST-APPT-1", Practice);
            Assert.True(appt.Canceled);
            Assert.Equal("CANCELLED", appt.Status);
            Assert.Empty(manager.GetBookedAppointments("TST-PERSON", false));
            Assert.Single(manager.GetBookedAppointments("TST-PERSON", false, true, Practice, true));
            bool inHistory;
            manager.GetAppointmentRequestHistory("TST-APPT-1", out inHistory);
            Assert.True(inHistory);
            // An appointment of another practice is not cancelled.
            Assert.False(model.CancelAppointment("TST-APPT-X", "TST-RSN-1", "TST-EMR-USER"));
        }

        [Fact]
        public void AddingACancellationLocationListsItAndKeepsTheFallbackLocationsOnce()
        {
            Location("TST-LOC-1", "Main Office", true);
            var presenter = new Mock<IPresenterRoutingRulesApts>();
            GaldaRelRoutingNode cancelTop = null;
            List<GaldaRelRoutingNode> cancelTrees = null;
            GaldaRelRoutingNode[] locations = null;
            presenter.SetupSet(p => p.CancelTopNode = It.IsAny<GaldaRelRoutingNode>()).Callback<GaldaRelRoutingNode>(n => cancelTop = n);
            presenter.SetupSet(p => p.ApptCancelationNodes = It.IsAny<List<GaldaRelRoutingNode>>()).Callback<List<GaldaRelRoutingNode>>(n => cancelTrees = n);
            presenter.SetupSet(p => p.LocationNodes = It.IsAny<GaldaRelRoutingNode[]>()).Callback<GaldaRelRoutingNode[]>(n => locations = n);
            GaldaRelSessionGlobals s = session;
            new ModelRoutingRulesAppointments(presenter.Object, ref s);

            var added = new GaldaRelRoutingNode
            {
                Id = Guid.NewGuid().ToString(), Name = "Main Office", NodeObjectId = "TST-LOC-1", NodeType = GaldaRelRoutingNodeTypes.Location,
                MessageCategory = MessageCategories.ApptCancellation, ParentId = cancelTop.Id, NxPracticeId = Practice
            };
            presenter.Raise(p => p.OnRoutingNodeAdded += null, (object)new[] { added });

            Assert.Equal(added.Id, Assert.Single(locations).Id);
            Assert.Single(cancelTrees.Single(n => n.NodeType == GaldaRelRoutingNodeTypes.CancelFallBack).ChildNodes);
        }
    }
}
