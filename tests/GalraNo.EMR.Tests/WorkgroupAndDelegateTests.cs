using System;
using System.Linq;
using GalraNo.Contract.EHR.ClinicalTasking;
using GalraNo.Data;
using GalraNo.DataAccess.EHR.ClinicalTasking;
using GalraNo.EMR.Cache;
using GalraNo.Engine.EHR.ProviderApprovalQueue;
using Xunit;

namespace GalraNo.EMR.Tests
{
    /// <summary>
    /// 248's workgroups of the practice, each read with all of its users (one row a user), and the providers whose
    /// approval queue a user works as their delegate, as the approval queue lists them (269).
    /// </summary>
    [Collection("Database")]
    public class WorkgroupAndDelegateTests : IDisposable
    {
        private const int Workgroup = 92147;

        public WorkgroupAndDelegateTests()
        {
            Database.Ready();
            Clean();
        }

        public void Dispose()
        {
            Clean();
        }

        private static void Clean()
        {
            using (DatabaseClient db = Database.Open())
            {
                db.ExecuteNonQuery("DELETE FROM task_workgroup_user_xref WHERE workgroup_id = @g", new SmartParam("@g", Workgroup));
                db.ExecuteNonQuery("DELETE FROM task_workgroup_mstr WHERE workgroup_id = @g", new SmartParam("@g", Workgroup));
                db.ExecuteNonQuery("DELETE FROM workflow_prov_delegates WHERE practice_id = @p", new SmartParam("@p", Database.Practice));
                db.ExecuteNonQuery("DELETE FROM provider_practice_mstr WHERE practice_id = @p AND provider_id = @prov", new SmartParam("@p", Database.Practice),
                    new SmartParam("@prov", Database.ProviderId));
            }
        }

        [Fact]
        public void AWorkgroupOfTwoUsersIsListedWithBoth()
        {
            var dal = new TaskWorkgroupDataAccess(Database.Enterprise, Database.Practice, Database.Creator.ToString());
            dal.Add(new TaskWorkgroup { GroupId = Workgroup, Name = "Nurses", Description = "Triage", GroupType = TaskWorkgroupType.EHR });
            dal.AddWorkgroupUserXRef(Workgroup, Database.Creator);
            dal.AddWorkgroupUserXRef(Workgroup, Database.Recipient);

            TaskWorkgroup group = dal.GetWorkgroups(false).Single(g => g.GroupId == Workgroup);

            Assert.Equal(new[] { Database.Creator, Database.Recipient }, group.Users.Select(u => u.UserId).OrderBy(u => u).ToArray());
        }

        [Fact]
        public void TheProviderADelegateWorksForIsListedInTheApprovalQueue()
        {
            using (DatabaseClient db = Database.Open())
            {
                db.ExecuteNonQuery("INSERT INTO provider_practice_mstr (provider_id, practice_id, attending_ind, delete_ind, out_of_office_ind, scheduled_ind) "
                    + "VALUES (@prov, @p, 'Y', 'N', 'Y', 'N')", new SmartParam("@prov", Database.ProviderId), new SmartParam("@p", Database.Practice));
                db.ExecuteNonQuery("INSERT INTO workflow_prov_delegates (practice_id, provider_id, delegate_user_id, delegate_provider_ind, display_paq_ind, "
                    + "display_workflow_ind, paq_use_always_ind, workflow_use_always_ind, documents_ind, images_ind, notes_ind, ics_ind, labs_ind, reports_ind, "
                    + "hie_documents_ind, tasks_ind) VALUES (@p, @prov, @d, 'N', 'Y', 'N', 'N', 'N', 'Y', 'N', 'N', 'N', 'Y', 'N', 'N', 'N')",
                    new SmartParam("@p", Database.Practice), new SmartParam("@prov", Database.ProviderId), new SmartParam("@d", Database.Creator));
            }
            CurrentEnv.assigned_provider_id = string.Empty;

            var queue = new ProviderApprovalQueueEngine(Database.Enterprise, Database.Practice, Database.Creator.ToString());
            var authorizer = queue.GetPAQDelegateAuthorizers().Single();

            Assert.Equal(Database.ProviderId, authorizer.ProviderAuth.ProviderId);
            Assert.Equal(Database.Recipient, authorizer.UserAuth.UserId);
            Assert.True(authorizer.IsOutOfOffice);
            Assert.True(authorizer.DocumentsAllowed);
            Assert.True(authorizer.OrdersAllowed);
            Assert.False(authorizer.ImagesAllowed);
        }
    }
}
