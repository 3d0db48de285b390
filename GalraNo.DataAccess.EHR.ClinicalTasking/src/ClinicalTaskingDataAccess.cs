using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.Data;
using GalraNo.Contract.EHR.ClinicalTasking;
using ListCacheLoader = GalraNo.EMR.Data.ListCacheLoader;
using CurrentEnv = GalraNo.EMR.Cache.CurrentEnv;
using UserContract = GalraNo.EMR.Contracts.UserContract;
using UserHelper = GalraNo.EMR.Data.UserHelper;
using SmartParam = GalraNo.Data.SmartParam;
using DatabaseClient = GalraNo.Data.DatabaseClient;
using SmartDataTable = GalraNo.Data.SmartDataTable;
using SmartValue = GalraNo.Data.SmartValue;
using SmartRow = GalraNo.Data.SmartRow;
using DbDataTypes = GalraNo.Data.DBCommand.DbDataTypes;
using InstanceMgr = GalraNo.Core.InstanceMgr;

namespace GalraNo.DataAccess.EHR.ClinicalTasking
{
    /// <summary>
    /// Data access for to-do tasks; each public method opens and disposes its own client, so calls
    /// share no connection and run as separate database statements.
    /// </summary>
    public class ClinicalTaskingDataAccess : IClinicalTaskingDataAccess
    {
        #region variables

        /// <summary>
        /// Enterprise scope captured once in the constructor; later changes to CurrentEnv do not
        /// reach an existing instance.
        /// </summary>
        string m_enterpriseId = string.Empty;
        /// <summary>
        /// Practice scope used by Get, GetTasks and GetInclusionExclusionFlag to filter patient and
        /// user-filter joins.
        /// </summary>
        string m_practiceId = string.Empty;
        /// <summary>
        /// Acting user id; it is written to modified_by by the flag and recipient methods and used
        /// as the viewer for privacy and sharing filters.
        /// </summary>
        string m_userId = string.Empty;

        #endregion

        #region constructors

        /// <summary>
        /// Takes its scope from the ambient CurrentEnv, for callers that already run inside a
        /// signed-in session.
        /// </summary>
        public ClinicalTaskingDataAccess()
        {
            m_enterpriseId = CurrentEnv.enterprise_id;
            m_practiceId = CurrentEnv.practice_id;
            m_userId = CurrentEnv.user_id;

            // The list cache is loaded at most once per process here; if another instance already
            // loaded it, this constructor skips the load.
            if (!ListCacheLoader.IsLoaded)
            {
                ListCacheLoader.Load();
            }
        }

        /// <summary>
        /// Takes an explicit scope, for callers that have no ambient CurrentEnv; the same three ids
        /// are also handed to the cache loader.
        /// </summary>
        public ClinicalTaskingDataAccess(string enterpriseId, string practiceId, string userId)
        {
            m_enterpriseId = enterpriseId;
            m_practiceId = practiceId;
            m_userId = userId;

            // When the cache is not loaded yet it is loaded with this instance's ids, so the first
            // instance created decides the scope of the shared cache.
            if (!ListCacheLoader.IsLoaded)
            {
                ListCacheLoader.Load(m_enterpriseId, m_practiceId, m_userId); 
            }
        }

        #endregion

        #region itodo methods

        public System.Collections.Generic.IEnumerable<ToDoTask> GetTasks(int userId, DateTime? startDate, DateTime? endDate, bool showCompleted, bool showDeleted, bool showAssignedToOthers, bool todoByPractice, bool share, Guid taskTabId)
        {
            // The date placeholders are not bound as parameters; they are replaced in the text
            // below, so only the first eleven placeholders reach the parameter list.
            string sSQL = "EXECUTE ng_get_todo_tasks @pi_enterprise_id, @pi_practice_id, @pi_TaskUserId, @pi_bShowCompleted, @pi_bShowDeleted, @pi_bShowAssigned, @pi_bTodoCompDept, @pi_bIncludeExcludet, @pi_TabId, @pi_bPatientPrivacy, @pi_CurrentUserId, @pi_StartDate, @pi_EndDate ";
            // A given start date is written as an eight-digit year, month, day string; a missing
            // one becomes the SQL keyword NULL, leaving the range open on that side.
            if (startDate.HasValue)
                sSQL = sSQL.Replace("@pi_StartDate", startDate.Value.ToString("yyyyMMdd"));
            else
                sSQL = sSQL.Replace("@pi_StartDate", "NULL");
            // The end date follows the same rule as the start date, so passing neither date yields
            // "NULL, NULL" as the last two arguments.
            if (endDate.HasValue)
                sSQL = sSQL.Replace("@pi_EndDate", endDate.Value.ToString("yyyyMMdd"));
            else
                sSQL = sSQL.Replace("@pi_EndDate", "NULL");

            List<ToDoTask> tasks = new List<ToDoTask>();

            List<SmartParam> parameters = new List<SmartParam>();
            parameters.Add(new SmartParam("@pi_enterprise_id", m_enterpriseId));
            parameters.Add(new SmartParam("@pi_practice_id", m_practiceId));
            // Whose tasks are listed comes from the userId argument, while @pi_CurrentUserId below
            // is the acting user of this instance; the two can differ.
            parameters.Add(new SmartParam("@pi_TaskUserId", userId));
            parameters.Add(new SmartParam("@pi_bShowCompleted", TaskEnumConverter.ToChar(showCompleted)));
            parameters.Add(new SmartParam("@pi_bShowDeleted", TaskEnumConverter.ToChar(showDeleted)));
            parameters.Add(new SmartParam("@pi_bShowAssigned", TaskEnumConverter.ToChar(showAssignedToOthers)));
            parameters.Add(new SmartParam("@pi_bTodoCompDept", TaskEnumConverter.ToChar(todoByPractice)));
            // The share flag is sent to the procedure and is also passed to FillTaskFromReader,
            // which reads the incl_ind and excl_ind columns only when it is true, so the procedure
            // must return them in that case.
            parameters.Add(new SmartParam("@pi_bIncludeExcludet", TaskEnumConverter.ToChar(share)));
            parameters.Add(new SmartParam("@pi_TabId", taskTabId));
            // Patient privacy checking is always requested; no caller argument can turn it off.
            parameters.Add(new SmartParam("@pi_bPatientPrivacy", 1));
            parameters.Add(new SmartParam("@pi_CurrentUserId", m_userId));

            using (var client = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                client.SmartCommandTimeout = 0;
                // Rows are read in the order the procedure returns them; no sorting is done here.
                using (var dt = new SmartDataTable(sSQL.ToString(), client, parameters.ToArray()))
                {
                    foreach (SmartRow row in dt)
                    {
                        ToDoTask task = new ToDoTask();
                        FillTaskFromReader(task, row, share);

                        tasks.Add(task);
                    }
                }
            }

            return tasks;
        }

        /// <summary>
        /// Inserts a new task with its recipients and categories; the user_todo_list row goes first
        /// so the child rows inserted after it refer to an existing task_id.
        /// </summary>
        public void Add(ClinicalTask task)
        {
            using (var client = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                // Null recipient lists are treated as empty, so a task with no recipients still
                // gets its main row and assignment status ' '.
                IEnumerable<int> assignedUsers = task.AssignedUsers == null ? new List<int>() : task.AssignedUsers.Select(u => u.UserId);
                IEnumerable<int> assignedGroups = task.AssignedGroups == null ? new List<int>() : task.AssignedGroups.Select(g => g.GroupId);
                // The assignment status counts users plus groups; for example two users and one
                // group give a count of three and the status 'G'.
                char assignedStatus = GetAssignedStatus(assignedUsers, assignedGroups);

                string sSQL = "INSERT INTO user_todo_list (enterprise_id, practice_id, user_id, task_id, task_priority, task_due_date, "
                            + "task_subj, task_desc, task_assgn, task_completed, read_flag, pat_acct_id, pat_enc_id, pat_item_type, pat_item_id, pat_item_desc, "
                            + "task_deleted, rejected_ind, created_by, modified_by, create_timestamp, modify_timestamp)"
                            + " VALUES (@enterprise_id, @practice_id, @user_id, @task_id, @task_priority, @task_due_date, @task_subj, @task_desc, "
                            + "@task_assgn, @task_completed, @read_flag, @pat_acct_id, @pat_enc_id, @pat_item_type, @pat_item_id, @pat_item_desc, "
                            + "@task_deleted, @rejected_ind, @created_by, @modified_by, @create_timestamp, @modify_timestamp)";

                // Null text fields are stored as empty strings; the task's own UserId fills
                // user_id, created_by and modified_by, and both timestamps come from the task
                // object rather than the database clock.
                client.ExecuteNonQuery(sSQL, new SmartParam("@enterprise_id", task.EnterpriseId),
                                             new SmartParam("@practice_id", task.PracticeId),
                                             new SmartParam("@user_id", task.UserId),
                                             new SmartParam("@task_id", task.UniqueId),
                                             new SmartParam("@task_priority", TaskEnumConverter.ToInt(task.Priority)),
                                             new SmartParam("@task_due_date", task.DueDate),
                                             new SmartParam("@task_subj", task.Subject == null ? string.Empty : task.Subject),
                                             new SmartParam("@task_desc", task.Description == null ? string.Empty : task.Description),
                                             new SmartParam("@task_assgn", assignedStatus),
                                             new SmartParam("@task_completed", task.IsCompleted),
                                             new SmartParam("@read_flag", TaskEnumConverter.ToIndicator(task.IsRead)),
                                             new SmartParam("@pat_acct_id", task.AttachedPersonId, DbDataTypes.Guid, ParameterDirection.Input),
                                             new SmartParam("@pat_enc_id", task.AttachedEncounterId, DbDataTypes.Guid, ParameterDirection.Input),
                                             new SmartParam("@pat_item_type", TaskEnumConverter.ToChar(task.AttachedItemType)),
                                             new SmartParam("@pat_item_id", task.AttachedItemId == null ? string.Empty : task.AttachedItemId),
                                             new SmartParam("@pat_item_desc", task.AttachedItemDescription == null ? string.Empty : task.AttachedItemDescription),
                                             new SmartParam("@task_deleted", task.IsDeleted),
                                             new SmartParam("@rejected_ind", task.IsRejectedByAll),
                                             new SmartParam("@created_by", task.UserId),
                                             new SmartParam("@modified_by", task.UserId),
                                             new SmartParam("@create_timestamp", task.CreateTimestamp),
                                             new SmartParam("@modify_timestamp", task.ModifyTimestamp));

                sSQL = "INSERT INTO todo_assign (task_id, assigned_to) VALUES (@task_id, @assigned_to)";

                // assignedUsers is a deferred LINQ projection, so it is enumerated again here
                // after GetAssignedStatus counted it; duplicate user ids produce duplicate rows.
                foreach (int u in assignedUsers)
                {
                    client.ExecuteNonQuery(sSQL, new SmartParam("@task_id", task.UniqueId),
                                                 new SmartParam("@assigned_to", u));
                }

                sSQL = "INSERT INTO group_assign (task_id, group_id, created_by, modified_by, create_timestamp, modify_timestamp)"
                     + " VALUES (@task_id, @group_id, @created_by, @modified_by, @create_timestamp, @modify_timestamp)";

                foreach (int g in assignedGroups)
                {
                    client.ExecuteNonQuery(sSQL, new SmartParam("@task_id", task.UniqueId),
                                                 new SmartParam("@group_id", g),
                                                 new SmartParam("@created_by", task.UserId),
                                                 new SmartParam("@modified_by", task.UserId),
                                                 new SmartParam("@create_timestamp", task.CreateTimestamp),
                                                 new SmartParam("@modify_timestamp", task.ModifyTimestamp));
                }

                // Insert the todo_categ_xref records.
                if (task.Categories != null)
                {
                    // Categories are optional; a null list skips this step, and an empty one
                    // inserts nothing.
                    sSQL = "INSERT INTO todo_categ_xref (categ_id, task_id) VALUES (@categ_id, @task_id)";

                    foreach (Guid c in task.Categories)
                    {
                        client.ExecuteNonQuery(sSQL, new SmartParam("@categ_id", c), new SmartParam("@task_id", task.UniqueId));
                    }
                }               
            }
        }

        public ToDoTask Get(Guid taskId, bool share)
        {
            ToDoTask task = new ToDoTask();

            StringBuilder sSQL = new StringBuilder("SELECT ");
            // The same share value must drive the column list, the extra join and the row reader,
            // because the x.incl_ind and x.excl_ind columns exist only when the user_person_filter
            // join is added.
            sSQL.Append(GetTaskSelectSql(share));
            // WITH(NOLOCK) is the SQL Server hint that reads without taking shared locks, so this
            // read does not wait for writers holding locks on these tables.
            sSQL.Append(" FROM user_todo_list u WITH(NOLOCK) ");
            // Left joins keep tasks with no attached person or no patient record in this practice;
            // their name and privacy columns then come back as NULL.
            sSQL.Append("LEFT OUTER JOIN person p WITH(NOLOCK) ON u.pat_acct_id = p.person_id " +
            "LEFT OUTER JOIN patient pa WITH(NOLOCK) ON (pa.person_id = p.person_id) AND (pa.enterprise_id = @enterprise_id1) " +
            "AND (pa.practice_id = @practice_id1) ");
            // The sharing filter join is restricted to the acting user, so include and exclude
            // flags describe this user's view of the patient.
            if (share)
            {
                sSQL.Append("LEFT OUTER JOIN user_person_filter x WITH(NOLOCK) ON (x.person_id = p.person_id) AND (x.enterprise_id = @enterprise_id2) AND (x.practice_id = @practice_id2) AND (x.user_id = @user_id) ");
            }

            sSQL.Append("WHERE task_id = @task_id ");

            List<SmartParam> parameters = new List<SmartParam>();
            // The same enterprise and practice values are bound under two names each, matching the
            // suffixed placeholders in the patient and filter joins.
            parameters.Add(new SmartParam("@enterprise_id1", m_enterpriseId));
            parameters.Add(new SmartParam("@practice_id1", m_practiceId));
            if (share)
            {
                parameters.Add(new SmartParam("@enterprise_id2", m_enterpriseId));
                parameters.Add(new SmartParam("@practice_id2", m_practiceId));
                parameters.Add(new SmartParam("@user_id", m_userId));
            }
            parameters.Add(new SmartParam("@task_id", taskId));

            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                using (SmartDataTable dt = new SmartDataTable(sSQL.ToString(), client, parameters.ToArray()))
                {
                    // Only the first row is read; task_id is used as a unique key.
                    if (dt.Count > 0)
                    {
                        FillTaskFromReader(task, dt[0], share);
                    }
                }
            }

            return task;
        }

        /// <summary>
        /// Rewrites the editable task fields; assignment status, owner, completion, deleted, read
        /// and rejected flags are left as they are and have their own methods.
        /// </summary>
        public void Update(ToDoTask task)
        {
            using (var client = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                // modify_timestamp comes from the database clock via getdate(), not from the task
                // object.
                string sSQL = "UPDATE user_todo_list SET "
                            + "enterprise_id = @enterprise_id, "
                            + "practice_id = @practice_id, "
                            + "task_priority = @task_priority, "
                            + "task_due_date = @task_due_date, "
                            + "task_subj = @task_subj, "
                            + "task_desc = @task_desc, "
                            + "pat_acct_id = @pat_acct_id, "
                            + "pat_enc_id = @pat_enc_id, "
                            + "pat_item_id = @pat_item_id, "
                            + "pat_item_type = @pat_item_type, "
                            + "pat_item_desc = @pat_item_desc, "
                            + "modified_by = @modified_by, "
                            + "modify_timestamp = getdate() "
                            + "WHERE task_id = @task_id ";

                // modified_by is taken from task.UserId here, whereas the flag methods use the
                // instance's m_userId.
                client.ExecuteNonQuery(sSQL, new SmartParam("@enterprise_id", task.EnterpriseId),
                                             new SmartParam("@practice_id", task.PracticeId),
                                             new SmartParam("@task_priority", TaskEnumConverter.ToInt(task.Priority)),
                                             new SmartParam("@task_due_date", task.DueDate),
                                             new SmartParam("@task_subj", task.Subject == null ? string.Empty : task.Subject),
                                             new SmartParam("@task_desc", task.Description == null ? string.Empty : task.Description),
                                             new SmartParam("@pat_acct_id", task.AttachedPersonId, DbDataTypes.Guid, ParameterDirection.Input),
                                             new SmartParam("@pat_enc_id", task.AttachedEncounterId, DbDataTypes.Guid, ParameterDirection.Input),
                                             new SmartParam("@pat_item_id", task.AttachedItemId == null ? string.Empty : task.AttachedItemId),
                                             new SmartParam("@pat_item_type", TaskEnumConverter.ToChar(task.AttachedItemType)),
                                             new SmartParam("@pat_item_desc", task.AttachedItemDescription == null ? string.Empty : task.AttachedItemDescription),
                                             new SmartParam("@modified_by", task.UserId),
                                             new SmartParam("@task_id", task.UniqueId));             
            }
        }

        public void UpdateRecipients(Guid taskId, IEnumerable<int> assignedUsers, IEnumerable<int> assignedGroups)
        {
            using (var client = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                // Null lists count as zero, so passing null for both sets the status to ' ' and
                // leaves the task with no recipients.
                char assignedStatus = GetAssignedStatus(assignedUsers, assignedGroups);

                string sSQL = "UPDATE user_todo_list SET task_assgn = @task_assgn, modified_by = @modified_by, modify_timestamp = getdate() WHERE task_id = @task_id ";

                client.ExecuteNonQuery(sSQL, new SmartParam("@task_assgn", assignedStatus), new SmartParam("@modified_by", m_userId), new SmartParam("@task_id", taskId));

                // Deleting before inserting avoids duplicate rows for users who stay on the task.
                sSQL = "DELETE FROM todo_assign WHERE task_id = @task_id ";

                client.ExecuteNonQuery(sSQL, new SmartParam("@task_id", taskId));

                if (assignedUsers != null)
                {
                    sSQL = "INSERT INTO todo_assign (task_id, assigned_to) VALUES (@task_id, @assigned_to)";

                    foreach (int u in assignedUsers)
                    {
                        client.ExecuteNonQuery(sSQL, new SmartParam("@task_id", taskId), new SmartParam("@assigned_to", u));
                    }
                }

                sSQL = "DELETE FROM group_assign WHERE task_id = @task_id ";

                client.ExecuteNonQuery(sSQL, new SmartParam("@task_id", taskId));

                // New group rows get the database time for both timestamps and the acting user for
                // both audit columns.
                if (assignedGroups != null)
                {
                    sSQL = "INSERT INTO group_assign (task_id, group_id, created_by, modified_by, create_timestamp, modify_timestamp) "
                         + "VALUES (@task_id, @group_id, @created_by, @modified_by, getdate(), getdate())";
                    foreach (int g in assignedGroups)
                    {
                        client.ExecuteNonQuery(sSQL, new SmartParam("@task_id", taskId), new SmartParam("@group_id", g), new SmartParam("@created_by", m_userId), new SmartParam("@modified_by", m_userId));
                    }
                }
            }
        }

        /// <summary>
        /// Marks or unmarks a task as deleted without removing any rows; Destroy is the method that
        /// removes them.
        /// </summary>
        public void SetDeletedFlag(Guid taskId, bool deleteTask)
        {
            using (var client = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                string sSQL = "UPDATE user_todo_list SET task_deleted = @task_deleted, modified_by = @modified_by, modify_timestamp = getdate() "
                            + "WHERE task_id = @task_id ";
                
                // The value is placed into the SQL text instead of bound: 'Y' when deleting and
                // NULL when restoring, so a restored task reads back through
                // TaskEnumConverter.ToBool from a NULL column.
                sSQL = sSQL.Replace("@task_deleted", deleteTask ? "'Y'" : "NULL");

                client.ExecuteNonQuery(sSQL, new SmartParam("@modified_by", m_userId), new SmartParam("@task_id", taskId));
            }
        }

        public void Destroy(Guid taskId)
        {
            using (var client = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                string sSQL = "DELETE FROM todo_assign WHERE task_id = @task_id ";

                client.ExecuteNonQuery(sSQL, new SmartParam("@task_id", taskId));

                sSQL = "DELETE FROM group_assign WHERE task_id = @task_id ";

                client.ExecuteNonQuery(sSQL, new SmartParam("@task_id", taskId));

                sSQL = "DELETE FROM user_response WHERE task_id = @task_id ";

                client.ExecuteNonQuery(sSQL, new SmartParam("@task_id", taskId));

                // Delete todo_categ_xref
                sSQL = "DELETE FROM todo_categ_xref WHERE task_id = @task_id ";

                client.ExecuteNonQuery(sSQL, new SmartParam("@task_id", taskId));

                sSQL = "DELETE FROM user_todo_list WHERE task_id = @task_id ";

                client.ExecuteNonQuery(sSQL, new SmartParam("@task_id", taskId));
            }
        }

        /// <summary>
        /// Sends a task out again: all earlier assignments and responses are removed and the task
        /// is reset before the new recipients are inserted.
        /// </summary>
        public void Reassign(Guid taskId, IEnumerable<int> assignedUsers, IEnumerable<int> assignedGroups)
        {
            using (var client = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                string sSQL = "DELETE FROM todo_assign WHERE task_id = @task_id ";

                client.ExecuteNonQuery(sSQL, new SmartParam("@task_id", taskId));

                sSQL = "DELETE FROM group_assign WHERE task_id = @task_id ";

                client.ExecuteNonQuery(sSQL, new SmartParam("@task_id", taskId));

                // Clearing user_response drops group acceptances and rejections, so
                // GetAcceptedUserGroupResponse finds nothing until someone answers again.
                sSQL = "DELETE FROM user_response WHERE task_id = @task_id ";

                client.ExecuteNonQuery(sSQL, new SmartParam("@task_id", taskId));

                char assignedStatus = GetAssignedStatus(assignedUsers, assignedGroups);

                // The acting user becomes the task's user_id, the owner is cleared, completion is
                // reset to '0' and rejected_ind to 'N', so the task reads back as open and not
                // accepted.
                sSQL = "UPDATE user_todo_list SET user_id = @user_id, task_assgn = @task_assgn, task_owner = NULL, task_completed = '0', rejected_ind = 'N', "
                     + "modified_by = @modified_by, modify_timestamp = getdate() WHERE task_id = @task_id ";

                client.ExecuteNonQuery(sSQL, new SmartParam("@user_id", m_userId), new SmartParam("@task_assgn", assignedStatus), new SmartParam("@modified_by", m_userId), new SmartParam("@task_id", taskId));

                if (assignedUsers != null)
                {
                    sSQL = "INSERT INTO todo_assign (task_id, assigned_to) VALUES (@task_id, @assigned_to)";

                    foreach (int u in assignedUsers)
                    {
                        client.ExecuteNonQuery(sSQL, new SmartParam("@task_id", taskId), new SmartParam("@assigned_to", u));
                    }
                }

                if (assignedGroups != null)
                {
                    sSQL = "INSERT INTO group_assign (task_id, group_id, created_by, modified_by, create_timestamp, modify_timestamp) "
                         + "VALUES (@task_id, @group_id, @created_by, @modified_by, getdate(), getdate())";

                    foreach (int g in assignedGroups)
                    {
                        client.ExecuteNonQuery(sSQL, new SmartParam("@task_id", taskId), new SmartParam("@group_id", g), new SmartParam("@created_by", m_userId), new SmartParam("@modified_by", m_userId));
                    }
                }
            }
        }

        /// <summary>
        /// Records one recipient's acceptance or rejection; for group tasks rejections are also
        /// logged in user_response, and an acceptance closes the task to other recipients and makes
        /// this user the owner.
        /// </summary>
        public void SetAcceptedFlag(Guid taskId, int taskOwnerId, bool acceptTask)
        {
            using (var client = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                // A task counts as sent to a group when it has at least one group_assign row.
                string sSQL = "SELECT COUNT(*) FROM group_assign WHERE task_id = @task_id ";
                SmartValue val = client.ExecuteSmartValue(sSQL, new SmartParam("@task_id", taskId));
                bool sentToGroup = val.GetInt32() > 0;

                if (sentToGroup && !acceptTask)
                {            
                    sSQL = "INSERT INTO user_response (task_id, user_id, response, created_by, modified_by, create_timestamp, modify_timestamp) "
                        + "VALUES (@task_id, @user_id, @response, @created_by, @modified_by, getdate(), getdate())";
                    client.ExecuteNonQuery(sSQL, new SmartParam("@task_id", taskId), new SmartParam("@user_id", taskOwnerId), new SmartParam("@response", TaskEnumConverter.ToChar(TaskResponse.Rejected, true)),
                                           new SmartParam("@created_by", m_userId), new SmartParam("@modified_by", m_userId));
                }
                
                // When accepting, set the response flag to rejected for everyone who has not responded yet.
                if (acceptTask)
                {
                    // On acceptance every recipient that has not answered yet is set to the
                    // rejected code, so only the accepting user remains open for the update that
                    // follows.
                    sSQL = "UPDATE todo_assign SET responce_flag = @response WHERE task_id = @task_id AND responce_flag Is NULL ";

                    client.ExecuteNonQuery(sSQL, new SmartParam("@response", TaskEnumConverter.ToChar(TaskResponse.Rejected, false)), new SmartParam("@task_id", taskId));
                }

                sSQL = "UPDATE todo_assign SET responce_flag = @responce_flag, responce_date = getdate() WHERE task_id = @task_id AND assigned_to = @assigned_to ";
                TaskResponse response = acceptTask ? TaskResponse.Accepted : TaskResponse.Rejected;
                client.ExecuteNonQuery(sSQL, new SmartParam("@responce_flag", TaskEnumConverter.ToChar(response, true)), new SmartParam("@task_id", taskId), new SmartParam("@assigned_to", taskOwnerId));

                // Only acceptance changes the task row: the owner is set and task_assgn gets the
                // task-level accepted code, which FillTaskFromReader compares against to set
                // IsAccepted.
                if (acceptTask)
                {
                    sSQL = "UPDATE user_todo_list SET task_owner = @task_owner, task_assgn = @task_assgn, modified_by = @modified_by, modify_timestamp = getdate() WHERE task_id = @task_id ";
                    client.ExecuteNonQuery(sSQL, new SmartParam("@task_owner", taskOwnerId), new SmartParam("@task_assgn", TaskEnumConverter.ToChar(TaskResponse.Accepted, false)), new SmartParam("@modified_by", m_userId), new SmartParam("@task_id", taskId));
                }
            }
        }

        /// <summary>
        /// Sets completion from the boolean as given, leaving the conversion to the column value to
        /// the data layer.
        /// </summary>
        public void SetCompletedFlag(Guid taskId, bool completeTask)
        {
            using (var client = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                string sSQL = "UPDATE user_todo_list SET task_completed = @task_completed, modified_by = @modified_by, modify_timestamp = getdate() WHERE task_id = @task_id ";
                client.ExecuteNonQuery(sSQL, new SmartParam("@task_completed", completeTask), new SmartParam("@modified_by", m_userId), new SmartParam("@task_id", taskId));
            }
        }

        /// <summary>
        /// Marks the task as rejected by every recipient; FillTaskFromReader passes this flag to
        /// ToStatus when it derives the task status.
        /// </summary>
        public void SetAllRejectedFlag(Guid taskId)
        {
            using (var client = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                string sSQL = "UPDATE user_todo_list SET rejected_ind = @rejected_ind, modified_by = @modified_by, modify_timestamp = getdate() WHERE task_id = @task_id ";
                client.ExecuteNonQuery(sSQL, new SmartParam("@rejected_ind", TaskEnumConverter.ToIndicator(true)), new SmartParam("@modified_by", m_userId), new SmartParam("@task_id", taskId));
            }
        }

        /// <summary>
        /// Marks the task as read; there is no method here that clears the read flag again.
        /// </summary>
        public void SetReadFlag(Guid taskId)
        {
            using (var client = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                string sSQL = "UPDATE user_todo_list SET read_flag = @read_flag, modified_by = @modified_by, modify_timestamp = getdate() WHERE task_id = @task_id ";
                client.ExecuteNonQuery(sSQL, new SmartParam("@read_flag", TaskEnumConverter.ToIndicator(true)), new SmartParam("@modified_by", m_userId), new SmartParam("@task_id", taskId));
            }
        }

        /// <summary>
        /// Returns the category ids linked to a task, in the order the query returns them, or an
        /// empty list if none.
        /// </summary>
        public IEnumerable<Guid> GetCategoriesByTask(Guid taskId)
        {
            using (var client = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                string sSQL = "SELECT categ_id FROM todo_categ_xref WHERE task_id = @task_id ";

                using (var dt = new SmartDataTable(sSQL, client, new SmartParam("@task_id", taskId)))
                {
                    List<Guid> categories = new List<Guid>();

                    foreach (SmartRow row in dt)
                    {
                        Guid categId = row["categ_id"].GetSysGuid();
                        categories.Add(categId);
                    }

                    return categories;
                }
            }
        }

        /// <summary>
        /// Replaces the task's category links: all existing links are deleted first, so a null or
        /// empty list leaves the task with no categories.
        /// </summary>
        public void UpdateCategories(Guid taskId, List<Guid> categories)
        {
            using (var client = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                string sSQL = "DELETE FROM todo_categ_xref WHERE task_id = @task_id ";

                client.ExecuteNonQuery(sSQL, new SmartParam("@task_id", taskId));

                if (categories != null)
                {
                    sSQL = "INSERT INTO todo_categ_xref (categ_id, task_id) VALUES (@categ_id, @task_id)";

                    foreach (Guid c in categories)
                    {
                        client.ExecuteNonQuery(sSQL, new SmartParam("@categ_id", c), new SmartParam("@task_id", taskId));
                    }
                }
            }
        }

        public IEnumerable<UserResponse> GetUserResponses(Guid taskId)
        {
            using (var client = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                string sSQL = "SELECT assigned_to, responce_flag, responce_date FROM todo_assign WHERE task_id = @task_id ";

                using (var dt = new SmartDataTable(sSQL, client, new SmartParam("@task_id", taskId)))
                {
                    List<UserResponse> responses = new List<UserResponse>();

                    foreach (SmartRow row in dt)
                    {
                        int userId = row["assigned_to"].GetInt32();
                        // Per-user codes are decoded with the true code set, the same one
                        // SetAcceptedFlag uses for a recipient's own row.
                        TaskResponse response = row["responce_flag"].IsNull ? TaskResponse.Assigned : TaskEnumConverter.ToResponse(row["responce_flag"].GetChar(), true);
                        DateTime? responseDate = row["responce_date"].IsNull ? null : new DateTime?(row["responce_date"].GetDateTime());

                        // AssignedToGroupDate stays null because these users were assigned
                        // directly, not through a group.
                        UserResponse r = new UserResponse() { UserId = userId, Response = response, ResponseDate = responseDate, AssignedToGroupDate = null };
                        responses.Add(r);
                    }

                    return responses;
                }
            }
        }

        /// <summary>
        /// Finds who accepted a group task, from user_response rows holding the per-user accepted
        /// code; returns null if nobody has.
        /// </summary>
        public UserResponse GetAcceptedUserGroupResponse(Guid taskId)
        {
            using (var client = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                string sSQL = "SELECT user_id, create_timestamp FROM user_response WHERE task_id = @task_id AND response = @acceptedResponse";
                using (var dt = new SmartDataTable(sSQL, client, new SmartParam("@task_id", taskId), new SmartParam("@acceptedResponse", TaskEnumConverter.ToChar(TaskResponse.Accepted, true))))
                {
                    // If several accepted rows exist, only the first row returned is used.
                    if (dt.Count > 0)
                    {
                        return new UserResponse()
                        {
                            UserId = dt[0]["user_id"].GetInt32(),
                            Response = TaskResponse.Accepted,
                            ResponseDate = dt[0]["create_timestamp"].IsNull ? null : new DateTime?(dt[0]["create_timestamp"].GetDateTime()),
                            AssignedToGroupDate = null
                        };
                    }
                }
            }

            return null;
        }

        /// <summary>
        /// Lists each group on a task with one UserResponse per group member, including members who
        /// have not answered; groups with no members drop out because of the inner joins.
        /// </summary>
        public IEnumerable<GroupResponse> GetGroupResponses(Guid taskId)
        {
            using (var client = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                // The query yields one row per group member, or several for a member with several
                // user_response rows; ordering by user and then response descending keeps a user's
                // rows together.
                string sSQL = "SELECT A.group_id, A.response AS group_response, P.user_id, R.response AS user_response, R.create_timestamp AS response_date, "
                            + "A.created_by AS group_created_by, A.modified_by AS group_modified_by, A.create_timestamp AS group_create_timestamp, A.modify_timestamp AS group_modify_timestamp, "
                            + "M.create_timestamp AS user_assigned_to_group_date "
                            + "FROM group_assign A "
                            + "INNER JOIN task_workgroup_mstr G ON G.workgroup_id = A.group_id "
                            + "INNER JOIN task_workgroup_user_xref M ON M.workgroup_id = G.workgroup_id "
                            + "INNER JOIN user_mstr P ON P.user_id = M.user_id "
                            + "LEFT OUTER JOIN user_response R ON A.task_id = R.task_id AND P.user_id = R.user_id "
                            + "WHERE A.task_id = @task_id "
                            + "ORDER by P.user_id, R.response DESC ";

                using (var dt = new SmartDataTable(sSQL, client, new SmartParam("@task_id", taskId)))
                {
                    List<GroupResponse> responses = new List<GroupResponse>();

                    foreach (SmartRow row in dt)
                    {
                        int groupId = row["group_id"].GetInt32();

                        // Groups are gathered with a linear search over the list built so far; for
                        // example rows for group 7 with members 3 and 5 produce one GroupResponse
                        // holding two UserResponses.
                        GroupResponse group = responses.Find(g => g.GroupId == groupId);
                        bool groupFound = group != null;
                        if (!groupFound)
                        {
                            // Group-level fields are taken from the first row seen for that group,
                            // since they repeat on every row of the same group.
                            group = new GroupResponse();
                            group.GroupId = groupId;
                            // Group codes use the false code set and user codes the true one,
                            // matching what UpdateGroupResponses and SetAcceptedFlag write.
                            group.Response = row["group_response"].IsNull ? TaskResponse.Assigned : TaskEnumConverter.ToResponse(row["group_response"].GetChar(), false);
                            group.CreatedBy = row["group_created_by"].GetInt32();
                            group.CreateTimestamp = row["group_create_timestamp"].GetDateTime();
                            group.ModifiedBy = row["group_modified_by"].GetInt32();
                            group.ModifyTimestamp = row["group_modify_timestamp"].GetDateTime();
                            group.UserResponses = new List<UserResponse>();
                        }

                        // Create the user response.
                        UserResponse ur = new UserResponse();
                        ur.UserId = row["user_id"].GetInt32();
                        ur.Response = row["user_response"].IsNull ? TaskResponse.Assigned : TaskEnumConverter.ToResponse(row["user_response"].GetChar(), true);
                        ur.ResponseDate = row["response_date"].IsNull ? null : new DateTime?(row["response_date"].GetDateTime());
                        // The membership date is always set here because the inner join to the
                        // membership table guarantees the row has one.
                        ur.AssignedToGroupDate = new DateTime?(row["user_assigned_to_group_date"].GetDateTime());

                        // Add the user response to the group.
                        List<UserResponse> urs = group.UserResponses as List<UserResponse>;
                        urs.Add(ur);

                        // A new group is added to the result only after its first member is
                        // attached, so every returned group has at least one user.
                        if (!groupFound) responses.Add(group);
                    }

                    return responses;
                }
            }
        }

        /// <summary>
        /// Records a group acceptance: the owner's accepted response is logged, every group on the
        /// task is first set to rejected, then the groups passed in are set to accepted.
        /// </summary>
        public void UpdateGroupResponses(Guid taskId, IEnumerable<GroupResponse> groupResponses, int taskOwnerId)
        {
            using (var client = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                string sSQL = "INSERT INTO user_response (task_id, user_id, response, created_by, modified_by, create_timestamp, modify_timestamp) "
                            + "VALUES (@task_id, @user_id, @response, @created_by, @modified_by, getdate(), getdate())";

                // The owner's row uses the per-user accepted code, which is what
                // GetAcceptedUserGroupResponse later searches for.
                client.ExecuteNonQuery(sSQL, new SmartParam("@task_id", taskId), new SmartParam("@user_id", taskOwnerId), new SmartParam("@response", TaskEnumConverter.ToChar(TaskResponse.Accepted, true)),
                                       new SmartParam("@created_by", m_userId), new SmartParam("@modified_by", m_userId));

                // Set the response of every group on the task to rejected.
                sSQL = "UPDATE group_assign SET response = @response WHERE task_id = @task_id ";

                client.ExecuteNonQuery(sSQL, new SmartParam("@response", TaskEnumConverter.ToChar(TaskResponse.Rejected, false)), new SmartParam("@task_id", taskId));

                // Set the given groups to accepted.
                string strGroupIds = string.Join(",", groupResponses.Select(x => x.GroupId.ToString()).ToArray());

                // Only the accepted groups get a new modified_by and modify_timestamp; the earlier
                // blanket reject leaves those columns unchanged on the others.
                sSQL = string.Format("UPDATE group_assign SET response = @response, modified_by = @modified_by, modify_timestamp = getdate() WHERE task_id = @task_id AND group_id IN ( {0} ) ", strGroupIds);

                client.ExecuteNonQuery(sSQL, new SmartParam("@response", TaskEnumConverter.ToChar(TaskResponse.Accepted, false)), new SmartParam("@modified_by", m_userId), new SmartParam("@task_id", taskId));
            }
        }

        #endregion

        #region UserProvider

        /// <summary>
        /// Builds a map from practice name to that practice's active users, using non-deleted users
        /// with id zero or higher in non-deleted practices they belong to through security groups.
        /// </summary>
        public SortedDictionary<string, IEnumerable<UserContract>> GetActiveUsersByPractice()
        {
            // The provider join keeps only relationships described as 'Self', so a user's own
            // provider record is attached when one exists and the user still appears when none
            // does.
            string sSQL = "SELECT DISTINCT p.practice_id AS prc_practice_id, p.practice_name AS prc_practice_name, " + UserHelper.GetUserSelect
                                + "FROM security_groups g "
                                + "INNER JOIN user_group_xref x ON g.group_id = x.group_id "
                                + "INNER JOIN user_mstr u ON x.user_id = u.user_id AND u.user_id >= 0 AND u.delete_ind = 'N' "
                                + "INNER JOIN practice p ON g.practice_id = p.practice_id AND p.delete_ind = 'N' "
                                + "LEFT OUTER JOIN user_provider_xref upx ON upx.user_id = u.user_id AND upx.practice_id = g.practice_id "
                                + "AND EXISTS (SELECT 1 FROM user_provider_relationship WHERE relationship_desc = 'Self' "
                                + "AND upx.relationship_id = relationship_id) "
                                + "LEFT OUTER JOIN provider_mstr pm ON pm.provider_id = upx.provider_id "
                                + "ORDER BY p.practice_name, u.last_name, u.first_name ";

            using (var client = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                using (var dt = new SmartDataTable(sSQL, client, false))
                {
                    // The dictionary is keyed by practice name and kept sorted by key; two
                    // practices sharing a name would share one entry.
                    SortedDictionary<string, IEnumerable<UserContract>> dict = new SortedDictionary<string, IEnumerable<UserContract>>();
                    // Rows arrive sorted by practice name and then user last and first name, so
                    // each practice's list keeps that name order.
                    foreach (SmartRow row in dt)
                    {
                        string practiceId = row["prc_practice_id"].GetString();
                        string practiceName = row["prc_practice_name"].GetString();
                        int userId = row["user_user_id"].GetInt32();

                        List<UserContract> users = null;
                        bool userFound = dict.ContainsKey(practiceName);
                        if (!userFound)
                        {
                            users = new List<UserContract>();
                        }
                        else
                        {
                            // The cast is valid because every value stored in this dictionary was
                            // created as a List just below.
                            users = dict[practiceName] as List<UserContract>;
                        }

                        var user = new UserContract();
                        UserHelper.FillUserFromReader(user, row);

                        // PracticeId is set after FillUserFromReader so each entry carries the
                        // practice it was listed under, even for a user who appears in several
                        // practices.
                        user.PracticeId = practiceId;

                        users.Add(user);

                        if (!userFound)
                        {
                            dict.Add(practiceName, users);
                        }
                    }

                    return dict;
                }
            }
        }

        #endregion

        #region pharmacy methods

        /// <summary>
        /// Counts refill response messages for the refill request linked to a workflow task,
        /// keeping only rows whose response type is STATUS or VERIFY.
        /// </summary>
        public int GetRefillResponseCount(Guid taskId)
        {
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                string sSQL = "SELECT COUNT(*) FROM erx_message_history h "
                            + "INNER JOIN rx_refill_request r ON r.message_id = h.message_id "
                            + "WHERE r.workflow_task_id = @task_id AND h.request_type = 'REFILLRESPONSE' AND (h.response_type = 'STATUS' OR h.response_type = 'VERIFY') ";
                int iCode = client.ExecuteSmartValue(sSQL, new SmartParam("@task_id", taskId)).GetInt32Safe();

                return iCode;
            }
        }

        /// <summary>
        /// Returns the refill request linked to a workflow task, or null when none is linked; if
        /// several match, the first row is used.
        /// </summary>
        public RxRefillRequest GetRefillRequest(Guid taskId)
        {
            using (var client = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                string sSQL = "SELECT request_id, provider_id FROM rx_refill_request WHERE workflow_task_id = @task_id ";
                using (var dt = new SmartDataTable(sSQL, client, new SmartParam("@task_id", taskId)))
                {
                    if (dt.Count > 0)
                    {
                        return new RxRefillRequest()
                        {
                            RequestId = dt[0]["request_id"].GetString(),
                            ProviderId = dt[0]["provider_id"].IsNull ? null : new Guid?(dt[0]["provider_id"].GetSysGuid())
                        };
                    }
                }
            }

            return null;
        }
        #endregion

        #region includes and excludes

        /// <summary>
        /// Returns the acting user's patient share type as a single upper-case character, such as
        /// "A" for a stored value of "abc", or an empty string when there is no row or the value is
        /// empty.
        /// </summary>
        public string GetInclusionExclusionFlag()
        {
            string sSQL = "SELECT patient_share_type FROM user_filter WHERE enterprise_id = @enterprise_id AND practice_id = @practice_id AND user_id = @user_id ";
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                using (SmartDataTable dt = new SmartDataTable(sSQL, client, new SmartParam("@enterprise_id", m_enterpriseId), new SmartParam("@practice_id", m_practiceId), new SmartParam("@user_id", m_userId)))
                {
                    if (dt.Count > 0)
                    {
                        string flag = dt[0]["patient_share_type"].GetString();
                        if (!string.IsNullOrEmpty(flag))
                        {
                            return flag[0].ToString().ToUpper();
                        }
                    }
                }
            }

            return string.Empty;
        }

        /// <summary>
        /// Reports whether any erx_deny_new_to_follow row exists for the task.
        /// </summary>
        public bool IsDenyNewToFollow(Guid taskId)
        {
            string sSQL = "SELECT COUNT(*) as total FROM erx_deny_new_to_follow WHERE task_id = @task_id ";
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                bool exists = client.ExecuteSmartValue(sSQL, new SmartParam("@task_id", taskId)).GetInt32Safe() > 0;
                return exists;
            }
        }

        #endregion

        #region helper methods

        /// <summary>
        /// Builds the column list used by Get; the aliases u, p, pa and x must match the joins
        /// there, and the two sharing columns are added only when share is true.
        /// </summary>
        private static string GetTaskSelectSql(bool share)
        {
            string sSelectSQL = "u.enterprise_id, u.practice_id, u.user_id, u.task_id, u.task_priority, u.task_completed, u.task_due_date, u.task_subj, u.task_desc, "
                              + "u.task_assgn, u.task_owner, u.task_deleted, u.read_flag, u.rejected_ind, u.pat_acct_id, u.pat_enc_id, u.pat_item_type, u.pat_item_id, u.pat_item_desc, p.last_name, p.first_name, p.middle_name, "
                              + "u.created_by, u.modified_by, u.create_timestamp, u.modify_timestamp, pa.privacy_level";
            if (share)
            {
                sSelectSQL += ", x.incl_ind, x.excl_ind";
            }

            return sSelectSQL;
        }

        private void FillTaskFromReader(ToDoTask task, SmartRow row, bool share)
        {
            task.EnterpriseId = row["enterprise_id"].GetString();
            task.PracticeId = row["practice_id"].GetString();
            // A NULL user_id becomes 0; most other non-nullable task fields are read without a
            // NULL check.
            task.UserId = row["user_id"].IsNull ? 0 : row["user_id"].GetInt32();
            task.UniqueId = row["task_id"].GetSysGuid();
            task.Priority = TaskEnumConverter.ToPriority(row["task_priority"].GetInt32());
            // Flag columns are turned into booleans by TaskEnumConverter.ToBool, the same
            // conversion used for deleted, read and rejected below.
            task.IsCompleted = TaskEnumConverter.ToBool(row["task_completed"].GetString());
            task.DueDate = row["task_due_date"].GetDateTime();
            task.Subject = row["task_subj"].GetString();
            task.Description = row["task_desc"].GetString();
            // Optional ids stay null when the column is NULL, keeping "no owner" and "no attached
            // patient" apart from a real value.
            task.OwnerId = row["task_owner"].IsNull ? new int?() : row["task_owner"].GetInt32();
            task.IsDeleted = TaskEnumConverter.ToBool(row["task_deleted"].GetString());
            task.IsRead = TaskEnumConverter.ToBool(row["read_flag"].GetString());
            task.IsRejectedByAll = TaskEnumConverter.ToBool(row["rejected_ind"].GetString());
            task.AttachedPersonId = row["pat_acct_id"].IsNull ? new Guid?() : row["pat_acct_id"].GetSysGuid();
            task.AttachedEncounterId = row["pat_enc_id"].IsNull ? new Guid?() : row["pat_enc_id"].GetSysGuid();
            // A NULL item type maps to PatientItemType.None instead of being passed to the
            // converter.
            task.AttachedItemType = row["pat_item_type"].IsNull ? PatientItemType.None : TaskEnumConverter.ToItemType(row["pat_item_type"].GetChar());
            task.AttachedItemId = row["pat_item_id"].GetString();
            task.AttachedItemDescription = row["pat_item_desc"].GetString();
            task.AttachedPersonLastName = row["last_name"].GetString();
            task.AttachedPersonFirstName = row["first_name"].GetString();
            task.AttachedPersonMiddleName = row["middle_name"].GetString();
            task.CreatedBy = row["created_by"].GetInt32();
            task.CreateTimestamp = row["create_timestamp"].GetDateTime();
            task.ModifiedBy = row["modified_by"].GetInt32();
            task.ModifyTimestamp = row["modify_timestamp"].GetDateTime();
            // Any task read from the database is marked as not new.
            task.IsNewTask = false;

            // A NULL assignment value means the task was never sent out: not assigned, not
            // accepted, and status Assigned.
            if (row["task_assgn"].IsNull)
            {
                task.IsAssigned = false;
                task.IsAccepted = false;
                task.Status = TaskStatus.Assigned;
            }
            else
            {
                char assignFlag = row["task_assgn"].GetChar();
                task.IsAssigned = TaskEnumConverter.IsAssigned(assignFlag);
                // Accepted means task_assgn holds the task-level accepted code that
                // SetAcceptedFlag writes, compared using the false code set.
                task.IsAccepted = assignFlag == TaskEnumConverter.ToChar(TaskResponse.Accepted, false);
                // Status depends on the assignment value, the all-rejected flag and completion, so
                // those fields must be filled before this call.
                task.Status = TaskEnumConverter.ToStatus(assignFlag, task.IsRejectedByAll, task.IsCompleted);
            }

            // A task with no patient record in this practice gets privacy level 0.
            task.PrivacyLevel = row["privacy_level"].IsNull ? 0 : row["privacy_level"].GetInt32();

            // Include and exclude indicators are read only when sharing columns were selected and
            // a patient is attached.
            if (share)
            {
                if (task.AttachedPersonId.HasValue)
                {
                    Guid? attachedPersonId = task.AttachedPersonId;
                    Guid EmptyGuid = Guid.Empty;

                    if (!attachedPersonId.HasValue || (attachedPersonId.GetValueOrDefault() != EmptyGuid))
                    {
                        task.IncludeInd = row["incl_ind"].GetString();
                        task.ExcludeInd = row["excl_ind"].GetString();
                    }
                }
            }
        }

        /// <summary>
        /// Maps the total number of recipients to the task_assgn value: exactly one recipient gives
        /// 'Y', more than one gives 'G', and none gives ' '. For example one user and no groups
        /// give 'Y', and null for both lists gives ' '.
        /// </summary>
        private char GetAssignedStatus(IEnumerable<int> assignedUsers, IEnumerable<int> assignedGroups)
        {
            // Both sequences are counted in full, so duplicate ids add to the total.
            int otions = (assignedUsers == null ? 0 : assignedUsers.Count()) + (assignedGroups == null ? 0 : assignedGroups.Count());
            if (otions == 1) return 'Y';
            if (otions > 1) return 'G';

            return ' ';
        }

        #endregion
    }
}
