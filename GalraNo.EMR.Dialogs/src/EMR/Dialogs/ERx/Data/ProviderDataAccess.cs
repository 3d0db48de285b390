/*
 * Runs the SQL behind ProviderManager: the provider lookup through ProviderDbHelper, a user's
 * relationship to a provider, whether a 'Self' relationship exists, the two service levels, and
 * the workgroup and category names for a provider. Each query opens its own DatabaseClient on
 * InstanceMgr.ProcessInstance. Values are bound with SmartParam objects whose names match the
 * placeholders written into the SQL text. CategoryGroup and Relationship are plain holders filled
 * from result rows. No state is kept between calls, so the methods can be called in any order.
 */
using System;
using System.Data;
using System.Text;
using GalraNo.Data;
using GalraNo.Core;
using GalraNo.EMR.Data;
using GalraNo.EMR.Data.Medication;

namespace GalraNo.EMR.Dialogs.ERx.Data
{
    /// <summary>
    /// Holds display names, not ids, for a provider's workgroup, error group and to-do category.
    /// GetGroupsAndCategories fills it from the aliased name columns.
    /// </summary>
    public class CategoryGroup
    {
        public string WorkGroup { set; get; }
        public string CategoryName { set; get; }
        public string ErrorGroup { set; get; }
    }
    /// <summary>
    /// Provider data-access class.
    /// </summary>
    public class ProviderDataAccess : IDisposable
    {
        #region Constructors

        /// <summary>
        /// Initializes an instance of the ProviderDataAccess class.
        /// </summary>
        public ProviderDataAccess()
        {
        }

        #endregion

        #region Public methods

        /// <summary>
        /// Gets a provider from the database.
        /// </summary>
        /// <param name="enterpriseId">The enterprise ID.</param>
        /// <param name="practiceId">The practice ID.</param>
        /// <param name="providerId">The provider ID.</param>
        /// <returns>
        /// Instance of the ProviderData class.
        /// </returns>
        public ProviderData GetProviderInfo(string enterpriseId, string practiceId, string providerId)
        {
            // The lookup is handed entirely to ProviderDbHelper, and no connection is opened here.
            ProviderDbHelper helper = new ProviderDbHelper();
            return helper.GetProviderBasicInfo(enterpriseId, practiceId, providerId);
        }

        /// <summary>
        /// Gets a relationship from the database that is not Self
        /// </summary>
        /// <returns>Relationship info</returns>
        public Relationship GetUserProviderRelationship(string id, string enterprise_id, string practice_id, string userId)
        {
            // Only the exact empty string returns early; a null id still goes on to the query.
            if (id == string.Empty)
                return null;
            // Joins the cross-reference to its relationship description and to the user row, then
            // filters to one provider, enterprise, practice and user. Rows without a
            // relationship_id are excluded.
            string sqlStmt = "SELECT x.provider_id, r.relationship_desc, x.relationship_id, u.user_id, u.last_name, u.first_name, x.effective_date, " +
                "x.end_date FROM user_provider_xref x , user_provider_relationship r, user_mstr u WHERE x.provider_id = p0 AND x.enterprise_id = p1 " +
                "AND x.practice_id = p2 AND u.user_id = p3 AND x.relationship_id = r.relationship_id AND x.user_id = u.user_id AND x.relationship_id IS NOT NULL";
            // The names p0 to p3 must match the placeholders in the SQL text, or the values will
            // not bind.
            GalraNo.Data.SmartParam idParam = new GalraNo.Data.SmartParam("p0", id);
            GalraNo.Data.SmartParam enterpriseIdParam = new GalraNo.Data.SmartParam("p1", enterprise_id);
            GalraNo.Data.SmartParam practiceIdParam = new GalraNo.Data.SmartParam("p2", practice_id);
            GalraNo.Data.SmartParam userIdParam = new GalraNo.Data.SmartParam("p3", userId);
            using (DatabaseClient db = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                using (SmartDataReader reader = new SmartDataReader(sqlStmt, db, idParam, enterpriseIdParam, practiceIdParam, userIdParam))
                {
                    // The query has no ORDER BY, so "first" means the first row in whatever order
                    // the database returns them.
                    while (reader.Read())
                    {
                        Relationship rel = new Relationship();
                        // Provider is set from the id argument, which the filter makes equal to
                        // the row's provider_id. Both dates are kept as the reader value's string
                        // form, not parsed.
                        rel.UserId = reader["user_id"].GetInt32();
                        rel.RelationshipDesc = reader["relationship_desc"].GetString();
                        rel.Provider = id;
                        rel.EffectiveDate = reader["effective_date"].ToString();
                        rel.EndDate = reader["end_date"].ToString();
                        //return first relationship that has a description
                        if (rel.RelationshipDesc != null)
                            return rel;
                    }
                }
            }
            // Reached when no row matched or when no matching row had a description.
            return null;
        }

        /// <summary>
        /// Determines if a provider has a "self" relationship to a provider
        /// </summary>
        /// <param name="enterpriseId">current enterprise</param>
        /// <param name="practiceId">current practice</param>
        /// <param name="providerId">Provider</param>
        /// <returns>True if there is a 'self' relationship</returns>
        public bool HasSelfRelationship(string enterpriseId, string practiceId, string providerId)
        {   
            // A null or empty provider id runs no query and yields false.
            if (String.IsNullOrEmpty(providerId))
                return false;
            GalraNo.Data.SmartParam idParam = new GalraNo.Data.SmartParam("p0", providerId);
            GalraNo.Data.SmartParam enterpriseIdParam = new GalraNo.Data.SmartParam("p1", enterpriseId);
            GalraNo.Data.SmartParam practiceIdParam = new GalraNo.Data.SmartParam("p2", practiceId);

            using (DatabaseClient db = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                // Only existence matters, so the query selects a constant and the first successful
                // Read settles the answer. The description must equal the literal 'Self'.
                using (SmartDataReader reader = new SmartDataReader(
                    @"   SELECT 1 
                                    FROM user_provider_xref x, user_provider_relationship r 
                                    WHERE x.relationship_id = r.relationship_id  
                                    AND provider_id = p0 
                                    AND enterprise_id = p1
                                    AND practice_id = p2
                                    AND relationship_desc = 'Self'",
                    db, idParam, enterpriseIdParam, practiceIdParam))
                {
                    if (reader.Read())
                    {
                        return true;
                    }
                }
            }

            return false;
        }

        /// <summary>
        /// Method to retrieve the retail and mail order service levels
        /// </summary>
        /// <param name="provider">provider object</param>
        /// <param name="retailServiceLevel">retail service level</param>
        /// <param name="mailOrderServiceLevel">mail order service level</param>
        public void GetProviderServiceLevels(ProviderData provider, out string retailServiceLevel, out string mailOrderServiceLevel)
        {
            retailServiceLevel = null;
            mailOrderServiceLevel = null;
            // The provider must not be null, because it is dereferenced here without a check;
            // ProviderManager screens out null before calling. An empty Guid or a missing practice
            // or enterprise id skips the query and leaves both outs null.
            if (provider.Id != Guid.Empty && !string.IsNullOrEmpty(provider.PracticeId) && !string.IsNullOrEmpty(provider.EnterpriseId))
            {
                string sql = @"SELECT ss_service_level, rx_hub_service_level FROM erx_provider_mstr WHERE provider_id = p_provider_id AND practice_id = p_practice_id AND enterprise_id = p_enterprise_id";

                // provider.Id is bound as a Guid here, while the other queries in this class
                // receive the id as a string.
                SmartParam p1 = new SmartParam("p_provider_id", provider.Id);
                SmartParam p2 = new SmartParam("p_practice_id", provider.PracticeId);
                SmartParam p3 = new SmartParam("p_enterprise_id", provider.EnterpriseId);
                using (DatabaseClient db = new DatabaseClient(InstanceMgr.ProcessInstance))
                {
                    using (SmartDataTable dataTable = new SmartDataTable(sql, db, p1, p2, p3))
                    {
                        // Only the first row is read, and any further matches are ignored. With no
                        // rows, both outs stay null.
                        if (dataTable.Count > 0)
                        {
                            retailServiceLevel = dataTable[0]["ss_service_level"].GetString();
                            mailOrderServiceLevel = dataTable[0]["rx_hub_service_level"].GetString();
                        }
                    }
                }
            }

        }

        /// <summary>
        /// Gets the groups and categories based on the provider and the practice id
        /// </summary>
        /// <param name="practiceId">Id for the practice</param>
        /// <param name="provider_id">Id for the provider</param>
        public CategoryGroup GetGroupsAndCategories(string provider_id, string practice_id)
        {
            // The two-argument form always passes true, so it uses the task_workgroup_mstr query.
            return GetGroupsAndCategories(provider_id, practice_id, true);
        }
        /// <summary>
        /// bV56 chooses the source of the group names: true joins task_workgroup_mstr on
        /// workgroup_id, and false joins user_groups on group_id. Both queries alias their columns
        /// identically, so one reading loop serves either.
        /// </summary>
        public CategoryGroup GetGroupsAndCategories(string provider_id, string practice_id, bool bV56)
        {
            CategoryGroup ret = new CategoryGroup();

            string sql = string.Empty;
            if (bV56)
            {
                // string.Format with no arguments returns the text unchanged. The LEFT OUTER JOINs
                // keep the provider row even when a group or category id has no match.
                sql = string.Format(@"SELECT e.group_id, e.error_group_id, e.categ_id , t.workgroup_name AS 'work_group_name', T1.workgroup_name as 'Error_group_name', c.categ_name FROM erx_provider_mstr e LEFT OUTER JOIN task_workgroup_mstr t ON e.group_id = t.workgroup_id LEFT OUTER JOIN task_workgroup_mstr t1 ON e.error_group_id = t1.workgroup_id LEFT OUTER JOIN todo_categ_list c ON e.categ_id = c.categ_id WHERE e.provider_id = p0 AND e.practice_id = p1 ");
            }
            else
            {
                sql = string.Format(@"SELECT e.group_id, e.error_group_id, e.categ_id , t.group_name AS 'work_group_name', T1.group_name as 'Error_group_name', c.categ_name FROM erx_provider_mstr e LEFT OUTER JOIN user_groups t on e.group_id = t.group_id LEFT OUTER JOIN user_groups t1 on e.error_group_id = t1.group_id LEFT OUTER JOIN todo_categ_list c ON  e.categ_id = c.categ_id WHERE e.provider_id = p0 AND e.practice_id = p1 ");
            }
            SmartParam p1 = new SmartParam("p0", provider_id);
            SmartParam p3 = new SmartParam("p1", practice_id);
            using (DatabaseClient db = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                #region Get groups and category from DB
                using (SmartDataReader reader = new SmartDataReader(sql, db, p1, p3))
                {
                    // Each row overwrites the previous values, so with several matching rows the
                    // last one read wins. With no rows, all three properties stay null.
                    while (reader.Read())
                    {
                        ret.WorkGroup = reader["work_group_name"].ToString();
                        ret.ErrorGroup = reader["Error_group_name"].ToString();
                        ret.CategoryName = reader["categ_name"].ToString();
                    }

                }
                #endregion
            }
            // Always returns an instance, never null. Callers can tell that no configuration
            // exists only from its unset properties.
            return ret;
            
        }
        #endregion

        /// <summary>
        /// Holds no resources, so disposal does nothing. IDisposable lets callers wrap each
        /// instance in a using block.
        /// </summary>
        public void Dispose()
        {
        }
    }
    /// <summary>
    /// Result holder for GetUserProviderRelationship. Its dates are strings in whatever form the
    /// reader value's ToString produced.
    /// </summary>
    public class Relationship
    {
        private int _userId;
        private string _relationshipDesc;
        private string _provider;
        private string _effectiveDate;
        private string _endDate;

        public Relationship()
        {
        }

        #region "Properties"
        /// <summary>
        /// Get or set user provider relationship's description
        /// </summary>
        /// <returns>description</returns>
        public string RelationshipDesc
        {
            get
            {
                return _relationshipDesc;
            }
            set
            {
                _relationshipDesc = value;

            }
        }

        /// <summary>
        /// Get or set a user id that is attached to a provider
        /// </summary>
        /// <returns>user id</returns>
        public int UserId
        {
            get
            {
                return _userId;
            }
            set
            {
                _userId = value;

            }
        }

        /// <summary>
        /// Get or set provider for this relationship
        /// </summary>
        /// <returns>provider</returns>
        public string Provider
        {
            get
            {
                return _provider;
            }
            set
            {
                _provider = value;

            }
        }

        /// <summary>
        /// Get or set effective date for the relationship 
        /// </summary>
        /// <returns>effective date</returns>
        public string EffectiveDate
        {
            get
            {
                return _effectiveDate;
            }
            set
            {
                _effectiveDate = value;

            }
        }

        /// <summary>
        /// Get or set end date for the relationship
        /// </summary>
        /// <returns>End date</returns>
        public string EndDate
        {
            get
            {
                return _endDate;
            }
            set
            {
                _endDate = value;

            }
        }
        #endregion
    }
    
}
