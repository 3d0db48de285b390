using System;
using System.Collections.Generic;
using System.Linq;
using GalraNo.Contract.EHR.ClinicalTasking;
using GalraNo.Data;
using GalraNo.EMR.Cache;
using GalraNo.EMR.Contracts;
using GalraNo.EMR.Data;

namespace GalraNo.DataAccess.EHR.ClinicalTasking
{
    /// <summary>
    /// Provides data storage interactions for task workgroups.
    /// </summary>
    public class TaskWorkgroupDataAccess : ITaskWorkgroupDataAccess
    {       
        private string m_enterpriseId = String.Empty;
        private string m_practiceId = String.Empty;
        private string m_userId = String.Empty;

        /// <summary>
        /// Initializes a new instance of the <see cref="TaskWorkgroupDataAccess"/> class.
        /// </summary>
        public TaskWorkgroupDataAccess()
        {           
            // These values are captured once at construction, so a later change to CurrentEnv does
            // not reach an existing instance.
            m_enterpriseId = CurrentEnv.enterprise_id;
            m_practiceId = CurrentEnv.practice_id;
            m_userId = CurrentEnv.user_id;

            // The list cache is loaded once per process before any query runs; later instances
            // skip the load.
            if (!ListCacheLoader.IsLoaded)
            {
                ListCacheLoader.Load();
            }
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="TaskWorkgroupDataAccess"/> class.
        /// </summary>
        public TaskWorkgroupDataAccess(string enterpriseId, string practiceId, string userId)
        {
            m_enterpriseId = enterpriseId;
            m_practiceId = practiceId;
            m_userId = userId;

            if (!ListCacheLoader.IsLoaded)
            {
                // This overload loads the cache with the explicit ids, but only if no earlier
                // instance has already loaded it.
                ListCacheLoader.Load(m_enterpriseId, m_practiceId, m_userId);
            }
        }

        #region Select Queries

        /// <summary>
        /// The Workgroup select portion of the query.
        /// </summary>
        static readonly string GetWorkgroupSelect = @"SELECT g.practice_id AS grp_practice_id, g.workgroup_id AS grp_workgroup_id, g.workgroup_name AS grp_workgroup_name, g.workgroup_desc AS grp_workgroup_desc, g.workgroup_type AS grp_workgroup_type, g.delete_ind AS grp_delete_ind, ";

        /// <summary>
        /// Gets all workgroups for the current practice belonging to the current enterprise.
        /// </summary>
        /// <param name="includeDeleted">True to include deleted workgroups.</param>
        public IEnumerable<TaskWorkgroup> GetWorkgroups(bool includeDeleted)
        {
            return GetWorkgroupsInternal(m_practiceId, includeDeleted);
        }

        /// <summary>
        /// Gets all workgroups for specified practice belonging to the current enterprise.
        /// </summary>
        /// <param name="practiceId">The practice id.</param>
        /// <param name="includeDeleted">True to include deleted workgroups.</param>
        public IEnumerable<TaskWorkgroup> GetWorkgroupsByPractice(string practiceId, bool includeDeleted)
        {
            return GetWorkgroupsInternal(practiceId, includeDeleted);
        }

        /// <summary>
        /// Gets a workgroup by id.
        /// </summary>
        /// <param name="practiceId">Workgroup practice ID.</param>
        /// <param name="workgroupId">The workgroup id.</param>
        public TaskWorkgroup Get(string practiceId, int workgroupId)
        {
            var newGroup = new TaskWorkgroup();

            // Unlike the list query, this looks a workgroup up by id alone, with no enterprise or
            // practice filter. The practice id only limits which provider link is joined and is
            // stamped onto each user.
            string selectStatement = GetWorkgroupSelect + UserHelper.GetUserSelect + @"
                                            FROM   task_workgroup_mstr g 
                                                   LEFT OUTER JOIN task_workgroup_user_xref x ON g.workgroup_id = x.workgroup_id 
                                                   LEFT OUTER JOIN user_mstr u ON x.user_id = u.user_id
                                                        AND u.delete_ind = 'N'
                                                   LEFT OUTER JOIN user_provider_xref upx ON upx.user_id = u.user_id
                                                        AND upx.practice_id = @practice_id
                                                        AND EXISTS (SELECT 1 FROM user_provider_relationship WHERE relationship_desc = 'Self' AND upx.relationship_id = relationship_id)
                                                   LEFT OUTER JOIN provider_mstr pm ON pm.provider_id = upx.provider_id
                                             WHERE   g.workgroup_id = @workgroup_id ";

            using (var db = new DatabaseClient(GalraNo.Core.InstanceMgr.ProcessInstance))
            {
                using (var dt = new SmartDataTable(selectStatement, db, new SmartParam("@workgroup_id", workgroupId), new SmartParam("@practice_id", practiceId)))
                {
                    // The group fields come from the first row only; later rows for the same id
                    // differ only in their member columns.
                    bool firstRow = false;
                    foreach (var row in dt)
                    {
                        if (!firstRow)
                        {
                            FillGroupFromReader(newGroup, row);
                            newGroup.Users = new List<UserContract>();

                            firstRow = true;
                        }

                        if (!row["user_user_id"].IsNull)
                        {
                            var user = new UserContract();
                            UserHelper.FillUserFromReader(user, row);
                            // PracticeId is taken from the argument rather than from the row, so
                            // every member reports the practice that was asked for.
                            user.PracticeId = practiceId;

                            var users = newGroup.Users as List<UserContract>;
                            users.Add(user);
                        }
                    }
                }
            }

            // If no row matches, an empty TaskWorkgroup with a null Users list is returned, not
            // null; callers must check the Users list or the fields rather than test for null.
            return newGroup;
        }

        /// <summary>
        /// Gets the highest workgroup ID.
        /// </summary>
        /// <returns>The highest workgroup ID.</returns>
        public int GetMaxGroupId()
        {
            const string maxGroupIdQuery = @"SELECT MAX(workgroup_id) FROM task_workgroup_mstr ";

            using (var db = new DatabaseClient(GalraNo.Core.InstanceMgr.ProcessInstance))
            {
                using (var dt = new SmartDataTable(maxGroupIdQuery, db))
                {
                    if (dt.Count > 0)
                    {
                        // MAX over an empty table returns a single NULL row, which is reported as
                        // 0; with ids 1, 4 and 9 this returns 9. The value is read outside any
                        // transaction, so two callers can get the same maximum.
                        return dt[0][0].IsNull ? 0 : dt[0][0].GetInt32();
                    }
                }
            }

            return 0;
        }

        /// <summary>
        /// Determines if a workgroup with the specified name already exists.
        /// </summary>
        /// <param name="workgroupName">The workgroup name.</param>
        /// <returns>True if the workgroup exists.</returns>
        public bool ExistsByName(string workgroupName)
        {
            // The name match is limited to the current enterprise and practice and includes
            // soft-deleted workgroups, so a deleted group's name still counts as taken.
            const string existingIdQuery = @"SELECT COUNT(*) FROM task_workgroup_mstr WHERE enterprise_id = @enterprise_id AND practice_id = @practice_id AND workgroup_name = @workgroup_name ";

            bool result;
            using (var db = new DatabaseClient(GalraNo.Core.InstanceMgr.ProcessInstance))
            {
                result = db.ExecuteSmartValue(existingIdQuery, new SmartParam("@enterprise_id", m_enterpriseId)
                                                             , new SmartParam("@practice_id", m_practiceId)
                                                             , new SmartParam("@workgroup_name", workgroupName))
                           .GetInt32() > 0;
            }
            return result;
        }

        /// <summary>
        /// Determines if the specified group exists
        /// </summary>
        /// <param name="workgroupId">The ID of the group to look for</param>
        /// <returns>True if the group exists. False if it does not.</returns>
        public bool ExistsById(int workgroupId)
        {
            // This checks the id across all practices and counts deleted rows too.
            const string rejectCountStmt = @"SELECT COUNT(*) FROM task_workgroup_mstr WHERE workgroup_id = @workgroup_id ";

            bool result;
            using (var db = new DatabaseClient(GalraNo.Core.InstanceMgr.ProcessInstance))
            {
                result = db.ExecuteSmartValue(rejectCountStmt, new SmartParam("@workgroup_id", workgroupId)).GetInt32() > 0;
            }
            return result;
        }

        /// <summary>
        /// Determines if a user is in the specified workgroups.
        /// </summary>
        /// <param name="userId">The ID of the user to use in the search.</param>
        /// <param name="workgroupIds">The collection of workgroup IDs containing the users to search within.</param>
        /// <returns>True if the user exists in one of the specified workgroups. Otherwise returns false.</returns>
        public bool IsUserInWorkgroups(int userId, IEnumerable<int> workgroupIds)
        {
            // Count() enumerates the sequence once; the ids are then enumerated again by
            // String.Join.
            if (workgroupIds.Count() == 0)
            {
                // An empty "IN" list would be invalid SQL.
                return false;
            }
            // The ids are ints and are joined into the SQL text directly; for example, 3, 7 and 12
            // give "(3,7,12)".
            var workgroups = "(" + String.Join(",", workgroupIds) + ")";

            const string selectStatement = @"SELECT DISTINCT workgroup_id FROM task_workgroup_user_xref WHERE user_id = @user_id AND workgroup_id IN ";

            using (var db = new DatabaseClient(GalraNo.Core.InstanceMgr.ProcessInstance))
            {
                using (var dt = new SmartDataTable(selectStatement + workgroups, db, new SmartParam("@user_id", userId)))
                {
                    // Only whether any row came back matters; DISTINCT just keeps the result
                    // small.
                    return dt.Count > 0;
                }
            }
        }
        #endregion

        #region Insert Queries

        /// <summary>
        /// Adds an workgroup.
        /// </summary>
        public void Add(TaskWorkgroup workgroup)
        {
            // The workgroup id is supplied by the caller, not generated by the database, so the
            // caller must pick an unused id, for example from GetMaxGroupId.
            string insertQuery = @"INSERT INTO task_workgroup_mstr (enterprise_id, practice_id, workgroup_id, workgroup_name, workgroup_desc, workgroup_type, created_by, modified_by, create_timestamp, modify_timestamp) VALUES (@enterprise_id, @practice_id, @workgroup_id, @workgroup_name, @workgroup_desc, @workgroup_type, @created_by, @modified_by, getdate(), getdate()) ";

            var paramList = new List<SmartParam>();

            paramList.Add(new SmartParam("@enterprise_id", m_enterpriseId));
            paramList.Add(new SmartParam("@practice_id", m_practiceId));
            paramList.Add(new SmartParam("@workgroup_id", workgroup.GroupId));
            paramList.Add(new SmartParam("@workgroup_name", workgroup.Name));
            paramList.Add(new SmartParam("@workgroup_desc", workgroup.Description));

            // Swapping the placeholder for NULL means no @workgroup_type parameter is added, so
            // the parameter list must stay in line with the text of the query.
            if (workgroup.GroupType == TaskWorkgroupType.NONE)
            {
                // Need to just assign NULL for this. If we don't, it will assign an invalid value, 0, to the DB.
                insertQuery = insertQuery.Replace(@"@workgroup_type", @"NULL");
            }
            else
            {
                paramList.Add(new SmartParam("@workgroup_type", TaskEnumConverter.ToString(workgroup.GroupType)));
            }

            paramList.Add(new SmartParam("@created_by", m_userId));
            paramList.Add(new SmartParam("@modified_by", m_userId));

            using (var db = new DatabaseClient(GalraNo.Core.InstanceMgr.ProcessInstance))
            {
                db.ExecuteNonQuery(insertQuery, paramList.ToArray());
            }
        }

        /// <summary>
        /// Adds a cross-reference between a workgroup and user.
        /// </summary>
        public void AddWorkgroupUserXRef(int workgroupId, int userId)
        {
            const string insertQuery = @"INSERT INTO task_workgroup_user_xref (workgroup_id, user_id, created_by, create_timestamp) VALUES (@workgroup_id, @user_id, @created_by, getdate()) ";

            using (var db = new DatabaseClient(GalraNo.Core.InstanceMgr.ProcessInstance))
            {
                db.ExecuteNonQuery(insertQuery
                    , new SmartParam("@workgroup_id", workgroupId)
                    , new SmartParam("@user_id", userId)
                    , new SmartParam("@created_by", m_userId));
            }
        }
        #endregion

        #region Update Queries

        /// <summary>
        /// Updates an workgroup.
        /// </summary>
        public void Update(TaskWorkgroup workgroup)
        {
            // This overwrites name, description and type but not delete_ind, so updating a
            // soft-deleted workgroup does not restore it.
            string updateQuery = @"UPDATE task_workgroup_mstr SET workgroup_name = @workgroup_name, workgroup_desc = @workgroup_desc, workgroup_type = @workgroup_type, modified_by = @modified_by, modify_timestamp = getdate() WHERE workgroup_id = @workgroup_id ";

            var paramList = new List<SmartParam>();

            paramList.Add(new SmartParam("@workgroup_name", workgroup.Name));
            paramList.Add(new SmartParam("@workgroup_desc", workgroup.Description));

            // The NONE type is written as NULL here for the same reason as in Add.
            if (workgroup.GroupType == TaskWorkgroupType.NONE)
            {
                // Need to just assign NULL for this. If we don't, it will assign an invalid value, 0, to the DB.
                updateQuery = updateQuery.Replace(@"@workgroup_type", @"NULL");
            }
            else
            {
                paramList.Add(new SmartParam("@workgroup_type", TaskEnumConverter.ToString(workgroup.GroupType)));
            }

            paramList.Add(new SmartParam("@modified_by", m_userId));
            paramList.Add(new SmartParam("@workgroup_id", workgroup.GroupId));

            using (var db = new DatabaseClient(GalraNo.Core.InstanceMgr.ProcessInstance))
            {
                db.ExecuteNonQuery(updateQuery, paramList.ToArray());
            }
        }
        #endregion

        #region Delete Queries

        /// <summary>
        /// Deletes (sets the delete flag on) an workgroup.
        /// </summary>
        public void Delete(int workgroupId)
        {
            // A soft delete: the row and its member links stay in place, and only list queries
            // with includeDeleted false hide it.
            const string deleteQuery = @"UPDATE task_workgroup_mstr SET delete_ind = 'Y', modified_by = @modified_by, modify_timestamp = getdate() WHERE workgroup_id = @workgroup_id ";

            using (var db = new DatabaseClient(GalraNo.Core.InstanceMgr.ProcessInstance))
            {
                db.ExecuteNonQuery(deleteQuery, new SmartParam("@modified_by", m_userId), new SmartParam("@workgroup_id", workgroupId));
            }
        }

        /// <summary>
        /// Deletes cross-references between a workgroup and user.
        /// </summary>
        public void DeleteWorkgroupUserXRef(int workgroupId)
        {
            // This removes every member link of the workgroup, not a single user, so it is used
            // before the membership is rebuilt with AddWorkgroupUserXRef.
            const string deleteQuery = @"DELETE FROM task_workgroup_user_xref WHERE workgroup_id = @workgroup_id ";

            using (var db = new DatabaseClient(GalraNo.Core.InstanceMgr.ProcessInstance))
            {
                db.ExecuteNonQuery(deleteQuery, new SmartParam("@workgroup_id", workgroupId));
            }
        }

        /// <summary>
        /// Deletes all workgroup users from workgroups in the current practice.
        /// </summary>
        public void DeleteAllWorkgroupUsers()
        {
            // The user removed is the current user from the constructor, not a parameter. Only
            // their links in workgroups of the current practice are deleted, whatever the
            // enterprise.
            const string deleteStatement = @"DELETE FROM task_workgroup_user_xref WHERE user_id = @user_id AND workgroup_id IN (SELECT workgroup_id FROM task_workgroup_mstr WHERE practice_id = @practice_id) ";

            using (var db = new DatabaseClient(GalraNo.Core.InstanceMgr.ProcessInstance))
            {
                db.ExecuteNonQuery(deleteStatement, new SmartParam("@user_id", m_userId), new SmartParam("@practice_id", m_practiceId));
            }
        }
        #endregion

        /// <summary>
        /// Gets all workgroups for the current practice belonging to the current enterprise.
        /// </summary>
        /// <param name="practiceId">The practice id.</param>
        /// <param name="includeDeleted">True to include deleted workgroups.</param>
        /// <returns>All workgroups for the current practice belonging to the current enterprise.</returns>
        private IEnumerable<TaskWorkgroup> GetWorkgroupsInternal(string practiceId, bool includeDeleted)
        {
            string selectStatement = GetWorkgroupSelect + UserHelper.GetUserSelect + @"
                                     FROM   task_workgroup_mstr g 
                                            LEFT OUTER JOIN task_workgroup_user_xref x ON g.workgroup_id = x.workgroup_id 
                                            LEFT OUTER JOIN user_mstr u ON x.user_id = u.user_id
                                                 AND u.delete_ind = 'N'
                                            LEFT OUTER JOIN user_provider_xref upx ON upx.user_id = u.user_id
                                                 AND upx.practice_id = @practice_id1
                                                 AND EXISTS (SELECT 1 FROM user_provider_relationship WHERE relationship_desc = 'Self' AND upx.relationship_id = relationship_id)
                                           LEFT OUTER JOIN provider_mstr pm ON pm.provider_id = upx.provider_id
                                      WHERE  (g.enterprise_id = @enterprise_id AND g.practice_id = @practice_id2) AND g.workgroup_id >= 0 ";

            // Deleted workgroups are only filtered out here; deleted users are always excluded by
            // the join condition on u.delete_ind.
            if (!includeDeleted)
            {
                selectStatement += @"AND g.delete_ind = 'N' ";
            }

            selectStatement += @"ORDER BY g.workgroup_name, g.workgroup_id, u.last_name";

            using (var db = new DatabaseClient(GalraNo.Core.InstanceMgr.ProcessInstance))
            {
                using (var dt = new SmartDataTable(selectStatement, db, new SmartParam("@enterprise_id", m_enterpriseId)
                                                                      , new SmartParam("@practice_id1", practiceId)
                                                                      , new SmartParam("@practice_id2", practiceId)))
                {
                    var list = new List<TaskWorkgroup>();
                    foreach (var row in dt)
                    {
                        // The query joins members onto workgroups, so one workgroup spans several
                        // rows; ORDER BY keeps its rows together and its members sorted by last
                        // name.
                        int groupId = row["grp_workgroup_id"].GetInt32();
                        // Rows for the same workgroup id are merged into one object, and each
                        // extra row only adds a member. A linear Find makes this quadratic in the
                        // number of workgroups, which is acceptable for practice-sized lists.
                        TaskWorkgroup newGroup = list.Find(g => g.GroupId == groupId);

                        bool isNew = newGroup == null;
                        if (isNew)
                        {
                            newGroup = new TaskWorkgroup();
                            FillGroupFromReader(newGroup, row);
                            newGroup.Users = new List<UserContract>();
                        }

                        // A workgroup with no active members still yields one row whose user
                        // columns are null; skipping it leaves an empty Users list rather than a
                        // blank user.
                        if (!row["user_user_id"].IsNull)
                        {
                            var user = new UserContract();
                            UserHelper.FillUserFromReader(user, row);
                            user.PracticeId = practiceId;

                            var users = newGroup.Users as List<UserContract>;
                            users.Add(user);
                        }

                        // The group is added to the list only after its first member is attached,
                        // so the list never holds a half-filled entry.
                        if (isNew)
                        {
                            list.Add(newGroup);
                        }
                    }

                    return list;
                }
            }
        }

        /// <summary>
        /// Fills a workgroup from a data row.
        /// </summary>
        /// <param name="group">The workgroup.</param>
        /// <param name="row">The data row.</param>
        private void FillGroupFromReader(TaskWorkgroup group, SmartRow row)
        {
            group.PracticeId = row["grp_practice_id"].GetString();
            group.GroupId = row["grp_workgroup_id"].GetInt32();            
            group.Name = row["grp_workgroup_name"].GetString();
            group.Description = row["grp_workgroup_desc"].GetString();
            // A null type column is read safely and converted; Add and Update write NONE as NULL,
            // so the pair round-trips.
            group.GroupType = TaskEnumConverter.ToWorkgroupType(row["grp_workgroup_type"].GetInt32Safe());
            // The read is null-safe, so a missing flag is read as not deleted.
            group.IsDeleted = row["grp_delete_ind"].GetBooleanSafe();
        }       
    }
}
