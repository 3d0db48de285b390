/*
 * Reads task types and creates administrative tasks in the database for one enterprise, practice
 * and user context. Each constructor fixes that context and loads the shared list cache if it is
 * not yet loaded. GetTaskTypes filters task types by source and by the practice held in the
 * context. Add builds stored procedure parameters from the task itself rather than from the held
 * context, runs the procedure and writes the new id back onto the task.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using GalraNo.Core;
using GalraNo.Data;
using GalraNo.EMR.Cache;
using GalraNo.EMR.Data;
using GalraNo.Contract.EHR.ClinicalTasking;
using GalraNo.EMR.Contracts;
using System.Data;

namespace GalraNo.DataAccess.EHR.ClinicalTasking
{
    public class AdministrativeTaskingDataAccess : IAdministrativeTaskingDataAccess
    {
        /// <summary>
        /// Context captured once at construction; GetTaskTypes filters by m_practiceId.
        /// </summary>
        private string m_enterpriseId = string.Empty;
        private string m_practiceId = string.Empty;
        private string m_userId = string.Empty;

        /// <summary>
        /// Takes the context from CurrentEnv and loads the list cache only when it is not loaded
        /// yet, so later instances skip the load.
        /// </summary>
        public AdministrativeTaskingDataAccess()
        {
            m_enterpriseId = CurrentEnv.enterprise_id;
            m_practiceId = CurrentEnv.practice_id;
            m_userId = CurrentEnv.user_id;

            if (!ListCacheLoader.IsLoaded)
            {
                ListCacheLoader.Load();
            }
        }

        /// <summary>
        /// Uses the given context instead of CurrentEnv and passes it to the cache load when the
        /// cache is not loaded yet.
        /// </summary>
        public AdministrativeTaskingDataAccess(string enterpriseId, string practiceId, string userId)
        {
            m_enterpriseId = enterpriseId;
            m_practiceId = practiceId;
            m_userId = userId;

            if (!ListCacheLoader.IsLoaded)
            {
                ListCacheLoader.Load(m_enterpriseId, m_practiceId, m_userId);
            }
        }

        public IEnumerable<TaskType> GetTaskTypes(SourceType source)
        {
            // Keeps only task types that are not deleted, match the source and have an option row
            // for this practice with init_task_emr_ind 'Y', sorted by description; no matching
            // rows yield an empty list.
            var sql1 = "SELECT t.task_type_id, t.description "
            + "FROM task_type_mstr t "
            + "INNER JOIN task_type_options o ON o.task_type_id = t.task_type_id "
            + "WHERE t.source_type = @source_type AND t.delete_ind = 'N' "
            + "AND o.init_task_emr_ind = 'Y' AND o.practice_id = @practice_id "
            + "ORDER BY t.description ";

            IList<TaskType> taskTypes = new List<TaskType>();

            using (DatabaseClient dbClient = new DatabaseClient(InstanceMgr.ProcessInstance))
            using (SmartDataTable dt = new SmartDataTable(sql1, dbClient,
                new SmartParam("@source_type", TaskEnumConverter.ToString(source)),
                new SmartParam("@practice_id", m_practiceId)))
            {
                    TaskType taskType;
                    foreach (SmartRow row in dt)
                    {
                        taskType = new TaskType();
                        taskType.UniqueId = row["task_type_id"].GetSysGuid();
                        taskType.Description = row["description"].GetString();
                        taskTypes.Add(taskType);
                    }
            }

            return taskTypes;
        }

        /// <summary>
        /// Flattens the assignees, maps priority and due date, calls ng_add_task and then sets
        /// task.UniqueId from the procedure's output id.
        /// </summary>
        public void Add(AdministrativeTask task)
        {
            //AssignedTo is now a list of user and group id's...
            string assignedUsers = string.Empty;
            string assignedGroups = string.Empty;

            if (task.AssignedUsers != null
            && task.AssignedUsers.Count > 0)
            {
                // Ids are joined with ';', e.g. users 12 and 34 give "12;34"; a null or empty list
                // leaves the string empty.
                assignedUsers = string.Join(";", task.AssignedUsers.Select(u => u.UserId));
            }

            if (task.AssignedGroups != null
            && task.AssignedGroups.Count > 0)
            {
                assignedGroups = string.Join(";", task.AssignedGroups.Select(g => g.GroupId));
            }

            // Drops trailing separators, e.g. when the last id is empty the joined "12;" becomes
            // "12".
            assignedUsers = assignedUsers.TrimEnd(';');
            assignedGroups = assignedGroups.TrimEnd(';');

            //If the user has not selected anything, then default to assigning to self...
            //Every task must have atl east one user or group assigned to it...
            if (string.IsNullOrEmpty(assignedUsers)
            && string.IsNullOrEmpty(assignedGroups))
            {
                assignedUsers = task.UserId.ToString();
            }

            // Normal is the default; High is sent as the Urgent code and Urgent as the High code,
            // and any other priority is sent as Normal.
            var taskPriority = TaskEnumConverter.ToInt(TaskPriority.Normal);

            if (task.Priority == TaskPriority.High)
            {
                taskPriority = TaskEnumConverter.ToInt(TaskPriority.Urgent);
            }
            else if (task.Priority == TaskPriority.Urgent)
            {
                taskPriority = TaskEnumConverter.ToInt(TaskPriority.High);
            }

            // The procedure receives the due date as an eight-digit string of year, month and day.
            var dueDate = task.DueDate.ToString("yyyyMMdd");
            // A task without a type is passed as a null SYSGUID.
            Guid? taskTypeId = (task.TaskType != null) ? task.TaskType.UniqueId : (Guid?)null;

            // The output parameter must stay first, because the new id is read back from param[0]
            // after the call.
            var param = new List<SmartParam>
            {
                new SmartParam("pio_TaskID", string.Empty, ParameterDirection.Output),
                new SmartParam("pi_EnterpriseID",   task.EnterpriseId),
                new SmartParam("pi_PracticeID",     task.PracticeId),
                new SmartParam("pi_Source1ID",      task.AttachedPersonId, DBCommand.DbDataTypes.SYSGUID),
                new SmartParam("pi_Source2ID",      task.AttachedEncounterId, DBCommand.DbDataTypes.SYSGUID),
                new SmartParam("pi_TaskTypeID",     taskTypeId, DBCommand.DbDataTypes.SYSGUID),
                new SmartParam("pi_SourceType",     TaskEnumConverter.ToString(task.Source)),
                new SmartParam("pi_CreatedBy",      task.UserId),
                new SmartParam("pi_TaskOrigin",     "BB"),
                new SmartParam("pi_UsersAssignedTo",     assignedUsers),
                new SmartParam("pi_WorkgroupsAssignedTo",     assignedGroups),
                new SmartParam("pi_DueDate",        dueDate),
                new SmartParam("pi_Subject",        task.Subject),
                new SmartParam("pi_TaskDetails",    task.Description),
                new SmartParam("pi_Priority",       taskPriority),
                new SmartParam("pi_CompletedBy", null, DBCommand.DbDataTypes.CHAR)
            };

            using (var dbClient = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                dbClient.ExecuteStoredProcedure("ng_add_task", param.ToArray());
                // The output value is read through ToString; if it is not a Guid string, the Guid
                // constructor throws after the procedure has already run.
                task.UniqueId = new Guid(param[0].ToString());
            }
        }
    }
}
