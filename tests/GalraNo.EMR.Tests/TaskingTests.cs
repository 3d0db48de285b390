using System;
using System.Collections.Generic;
using System.Linq;
using GalraNo.Contract.EHR.ClinicalTasking;
using GalraNo.Data;
using GalraNo.DataAccess.EHR.ClinicalTasking;
using GalraNo.EMR.Contracts;
using Xunit;

namespace GalraNo.EMR.Tests
{
    [Collection("Database")]
    public class TaskingTests
    {
        public TaskingTests()
        {
            Database.Ready();
        }

        private static ClinicalTask NewTask(string subject, params int[] recipients)
        {
            DateTime now = DateTime.Now;
            return new ClinicalTask
            {
                UniqueId = Guid.NewGuid(),
                EnterpriseId = Database.Enterprise,
                PracticeId = Database.Practice,
                UserId = Database.Creator,
                DueDate = now.Date.AddDays(1),
                Priority = TaskPriority.High,
                Subject = subject,
                Description = "Please review the results.",
                AttachedPersonId = Database.PersonId,
                AttachedItemType = PatientItemType.None,
                CreateTimestamp = now,
                ModifyTimestamp = now,
                AssignedUsers = recipients.Select(r => new UserContract { UserId = r }).ToList()
            };
        }

        [Fact]
        public void TaskAddedIsListedForItsRecipient()
        {
            var dal = new ClinicalTaskingDataAccess(Database.Enterprise, Database.Practice, Database.Creator.ToString());
            ClinicalTask task = NewTask("Call patient back", Database.Recipient);
            dal.Add(task);

            List<ToDoTask> listed = dal.GetTasks(Database.Recipient, null, null, false, false, false, false, false, Guid.Empty).ToList();

            ToDoTask found = listed.Single(t => t.UniqueId == task.UniqueId);
            Assert.Equal("Call patient back", found.Subject);
            Assert.Equal(TaskPriority.High, found.Priority);
            Assert.Equal(Database.Creator, found.UserId);
            Assert.Equal("Patient", found.AttachedPersonLastName);
            // One recipient: assigned ('Y'), not accepted yet.
            Assert.True(found.IsAssigned);
            Assert.False(found.IsAccepted);
            Assert.Equal(TaskStatus.Assigned, found.Status);
        }

        [Fact]
        public void CompletedAndDeletedTasksLeaveTheListUnlessAskedFor()
        {
            var dal = new ClinicalTaskingDataAccess(Database.Enterprise, Database.Practice, Database.Creator.ToString());
            ClinicalTask done = NewTask("Done task", Database.Recipient);
            ClinicalTask gone = NewTask("Deleted task", Database.Recipient);
            dal.Add(done);
            dal.Add(gone);
            dal.SetCompletedFlag(done.UniqueId, true);
            dal.SetDeletedFlag(gone.UniqueId, true);

            var open = dal.GetTasks(Database.Recipient, null, null, false, false, false, false, false, Guid.Empty).Select(t => t.UniqueId).ToList();
            Assert.DoesNotContain(done.UniqueId, open);
            Assert.DoesNotContain(gone.UniqueId, open);

            var all = dal.GetTasks(Database.Recipient, null, null, true, true, false, false, false, Guid.Empty).ToList();
            Assert.True(all.Single(t => t.UniqueId == done.UniqueId).IsCompleted);
            Assert.True(all.Single(t => t.UniqueId == gone.UniqueId).IsDeleted);
        }

        [Fact]
        public void TaskForSeveralRecipientsIsAGroupAssignmentAndReadsBackById()
        {
            var dal = new ClinicalTaskingDataAccess(Database.Enterprise, Database.Practice, Database.Creator.ToString());
            ClinicalTask task = NewTask("Team task", Database.Recipient, Database.Creator);
            dal.Add(task);

            using (DatabaseClient db = Database.Open())
                Assert.Equal("G", db.ExecuteSmartValue("SELECT task_assgn FROM user_todo_list WHERE task_id = @id", new SmartParam("@id", task.UniqueId)).GetString());

            ToDoTask read = dal.Get(task.UniqueId, false);
            Assert.Equal(task.UniqueId, read.UniqueId);
            Assert.Equal("Team task", read.Subject);
            Assert.False(read.IsNewTask);
            Assert.Equal(2, dal.GetUserResponses(task.UniqueId).Count());
        }
    }

    /// <summary>The practice's task categories, workgroups and delegates as the task list reads them (248).</summary>
    [Collection("Database")]
    public class TaskSetupTests
    {
        private const int Workgroup = 92101;

        public TaskSetupTests()
        {
            Database.Ready();
        }

        [Fact]
        public void AnAddedCategoryIsListedUntilDeleted()
        {
            var dal = new TaskCategoryDataAccess();
            var category = new TaskCategory { UniqueId = Guid.NewGuid(), Name = "Refills " + Guid.NewGuid().ToString("N").Substring(0, 8) };
            dal.Add(category);

            Assert.Contains(dal.GetCategories(), c => c.UniqueId == category.UniqueId && c.Name == category.Name);
            dal.Delete(category.UniqueId);
            Assert.DoesNotContain(dal.GetCategories(), c => c.UniqueId == category.UniqueId);
        }

        [Fact]
        public void AWorkgroupIsListedWithItsUsers()
        {
            using (DatabaseClient db = Database.Open())
            {
                db.ExecuteNonQuery("DELETE FROM task_workgroup_user_xref WHERE workgroup_id = @g", new SmartParam("@g", Workgroup));
                db.ExecuteNonQuery("DELETE FROM task_workgroup_mstr WHERE workgroup_id = @g", new SmartParam("@g", Workgroup));
            }
            var dal = new TaskWorkgroupDataAccess(Database.Enterprise, Database.Practice, Database.Creator.ToString());
            dal.Add(new TaskWorkgroup { GroupId = Workgroup, Name = "Front desk", Description = "Check-in staff", GroupType = TaskWorkgroupType.EHR });
            dal.AddWorkgroupUserXRef(Workgroup, Database.Recipient);

            TaskWorkgroup group = dal.GetWorkgroups(false).Single(g => g.GroupId == Workgroup);

            Assert.Equal("Front desk", group.Name);
            Assert.Equal(TaskWorkgroupType.EHR, group.GroupType);
            Assert.Equal(Database.Recipient, group.Users.Single().UserId);
        }

        [Fact]
        public void TheUsersWhoDelegatedTheirTasksAreListedWithTheirOfficeStatus()
        {
            using (DatabaseClient db = Database.Open())
            {
                db.ExecuteNonQuery("DELETE FROM workflow_user_delegates WHERE practice_id = @p", new SmartParam("@p", Database.Practice));
                db.ExecuteNonQuery("DELETE FROM sched_user_out_of_office WHERE practice_id = @p", new SmartParam("@p", Database.Practice));
                db.ExecuteNonQuery("INSERT INTO workflow_user_delegates (practice_id, user_id, delegate_user_id, workflow_use_always_ind, tasks_ind) VALUES (@p, @u, @d, 'N', 'Y')",
                    new SmartParam("@p", Database.Practice), new SmartParam("@u", Database.Creator), new SmartParam("@d", Database.Recipient));
                db.ExecuteNonQuery("INSERT INTO sched_user_out_of_office (practice_id, user_id, out_of_office_ind, scheduled_ind) VALUES (@p, @u, 'Y', 'N')",
                    new SmartParam("@p", Database.Practice), new SmartParam("@u", Database.Creator));
            }

            UserDelegateAuthorizer authorizer = new DelegateDataAccess(Database.Enterprise, Database.Practice, Database.Recipient.ToString())
                .GetUserDelegateAuthorizers().Single();

            Assert.Equal(Database.Creator, authorizer.UserAuth.UserId);
            Assert.True(authorizer.TasksAllowed);
            Assert.True(authorizer.IsOutOfOffice);
            Assert.Equal(OutOfOfficeStatus.OutOfOffice, authorizer.OfficeStatus);
        }
    }

    [CollectionDefinition("Database")]
    public class DatabaseCollection
    {
    }
}
