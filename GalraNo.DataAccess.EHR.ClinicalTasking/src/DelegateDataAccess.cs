/*
 * Reads, for the delegate user and practice fixed at construction, which users and which providers
 * have named that user as a workflow delegate, and turns each row into an authorizer object. Both
 * constructors set the practice and user ids that every query filters on, either from CurrentEnv
 * or from the arguments. They also make sure the shared ListCache is loaded, because each row is
 * matched to an active user or provider from that cache and dropped when no match is found.
 * GetSelfRelationship looks up the relationship id described 'Self', which is the kind of value
 * GetProviderDelegateAuthorizers takes to choose which user-provider link names each provider's
 * user.
 */
using System;
using System.Collections.Generic;
using GalraNo.Data;
using GalraNo.EMR.Cache;
using GalraNo.EMR.Contracts;
using GalraNo.Core;
using GalraNo.Contract.EHR.ClinicalTasking;
using System.Linq;
using GalraNo.EMR.Data;

namespace GalraNo.DataAccess.EHR.ClinicalTasking
{
    public class DelegateDataAccess : IDelegateDataAccess
    {

        /// <summary>
        /// Set once by a constructor; m_enterpriseId is read only when the overload constructor
        /// loads the cache, while m_practiceId and m_userId are the filters in every delegate
        /// query.
        /// </summary>
        private string m_enterpriseId = string.Empty;
        private string m_practiceId = string.Empty;
        private string m_userId = string.Empty;


        /// <summary>
        /// Default Constructor
        /// </summary>
        public DelegateDataAccess()
        {
            // The ids are read from CurrentEnv once, here, so later changes to CurrentEnv do not
            // affect this instance.
            m_enterpriseId = CurrentEnv.enterprise_id;
            m_practiceId = CurrentEnv.practice_id;
            m_userId = CurrentEnv.user_id;

            // The cache is loaded only if it is not loaded yet, so creating many instances costs
            // one load; the lookups below need ListCache.Users and ListCache.Providers filled.
            if (!ListCacheLoader.IsLoaded)
            {
                ListCacheLoader.Load();
            }
        }

        /// <summary>
        /// Overload Constructor that takes in enterprise id, practiceId and user id
        /// </summary>
        /// <param name="enterpriseId"></param>
        /// <param name="practiceId"></param>
        /// <param name="userId"></param>
        public DelegateDataAccess(string enterpriseId, string practiceId, string userId)
        {
            m_enterpriseId = enterpriseId;
            m_practiceId = practiceId;
            m_userId = userId;

            if (!ListCacheLoader.IsLoaded)
            {
                // Loads the cache for the given ids; if it is already loaded, possibly for other
                // ids, it is reused as it is.
                ListCacheLoader.Load(m_enterpriseId, m_practiceId, m_userId);
            }
        }
        #region "Public Methods"


        /// <summary>
        /// Gets the workflow user delegates
        /// </summary>
        /// <returns>List of user delegates</returns>
        public IEnumerable<UserDelegateAuthorizer> GetUserDelegateAuthorizers()
        {
            List<UserDelegateAuthorizer> userDelegates = new List<UserDelegateAuthorizer>();

            // Returns one row per user who delegates to m_userId in this practice; the left join
            // to sched_user_out_of_office keeps users with no out-of-office record, leaving
            // out_of_office_ind and scheduled_ind NULL for them.
            string query = @"SELECT d.user_id, 
				d.workflow_use_always_ind,
                d.tasks_ind, 
                dbo.fn_is_user_out_of_office(d.practice_id, d.user_id) AS out_of_office_status, 
                o.out_of_office_ind,
                o.scheduled_ind
            FROM workflow_user_delegates d
            INNER JOIN user_mstr u ON u.user_id = d.user_id
            LEFT OUTER JOIN sched_user_out_of_office o ON o.practice_id = d.practice_id AND o.user_id = d.user_id
            WHERE d.practice_id = @practice_id 
				AND d.delegate_user_id = @delegate_user_id ";

            using (DatabaseClient db = new DatabaseClient(Core.InstanceMgr.ProcessInstance))
            {
                using (SmartDataTable dt = new SmartDataTable(query, db,
                                                              new SmartParam("@practice_id", m_practiceId),
                                                              new SmartParam("@delegate_user_id", m_userId)
                ))
                {
                    foreach (var row in dt)
                    {
                        UserDelegateAuthorizer userDelegate = new UserDelegateAuthorizer();

                        int userId = row["user_id"].GetInt32();
                        // SingleOrDefault gives null when the user is not among the active users
                        // in the cache, and throws if the cache holds more than one active user
                        // with that id; rows for users not found are skipped, not returned.
                        UserContract user = ListCache.Users.Active.SingleOrDefault(u => u.UserId == userId);
                        if(user != null)
                        {

                            userDelegate.UserAuth = user;
                            userDelegate.WorkflowUseAlways = row["workflow_use_always_ind"].GetBoolean();
                            userDelegate.TasksAllowed = row["tasks_ind"].GetBoolean();

                            // IsOutOfOffice comes from the database function
                            // fn_is_user_out_of_office and is set apart from the two raw
                            // indicators that decide OfficeStatus below.
                            userDelegate.IsOutOfOffice = row["out_of_office_status"].GetBoolean();

                            // These columns come from the outer-joined table and can be NULL, so
                            // they are read with GetBooleanSafe instead of GetBoolean.
                            bool outOfOfficeInd = row["out_of_office_ind"].GetBooleanSafe();
                            bool scheduledInd = row["scheduled_ind"].GetBooleanSafe();

                            // OutOfOffice takes precedence: a row with both indicators true gets
                            // OutOfOffice, a row with only scheduled_ind true gets Scheduled, and
                            // a row with neither gets None.
                            if (outOfOfficeInd)
                            {
                                userDelegate.OfficeStatus = OutOfOfficeStatus.OutOfOffice;
                            }
                            else if (scheduledInd)
                            {
                                userDelegate.OfficeStatus = OutOfOfficeStatus.Scheduled;
                            }
                            else
                            {
                                userDelegate.OfficeStatus = OutOfOfficeStatus.None;
                            }

                            userDelegates.Add(userDelegate);
                        }
                        
                    }
                }
            }

            // When nothing matches, the result is an empty list, not null.
            return userDelegates;
        }


        /// <summary>
        /// Gets the workflow provider delegates
        /// </summary>
        /// <param name="selfRelationshipId">self relationship</param>
        /// <returns>List of provider delegates</returns>
        public IEnumerable<ProviderDelegateAuthorizer> GetProviderDelegateAuthorizers(Guid selfRelationshipId)
        {
            List<ProviderDelegateAuthorizer> providerDelegates = new List<ProviderDelegateAuthorizer>();

            // Each row pairs a provider who delegates to m_userId with the user linked to that
            // provider through user_provider_xref under the given relationship id. The inner joins
            // leave out a provider with no such link or with no provider_practice_mstr row for
            // this practice, and a provider with several linked users under that relationship
            // yields several rows.
            string query = @"SELECT d.provider_id,
			    d.workflow_use_always_ind, 
				d.paq_use_always_ind,
                d.display_workflow_ind, 
                d.display_paq_ind, 
                d.tasks_ind, 
                u.user_id, 
                d.documents_ind, 
                d.images_ind, 
                d.notes_ind, 
                d.ics_ind, 
                d.labs_ind, 
                d.reports_ind,
                d.hie_documents_ind,
                dbo.fn_is_provider_out_of_office(@practice_id1, d.provider_id) AS out_of_office_status, 
                pp.out_of_office_ind,
                pp.scheduled_ind
            FROM workflow_prov_delegates d
            INNER JOIN user_provider_xref x ON d.practice_id = x.practice_id AND d.provider_id = x.provider_id AND x.relationship_id = @relationship_id
            INNER JOIN user_mstr u ON x.user_id = u.user_id
            INNER JOIN provider_mstr p ON p.provider_id = d.provider_id
            INNER JOIN provider_practice_mstr pp ON pp.practice_id = d.practice_id AND pp.provider_id = d.provider_id
            WHERE d.practice_id = @practice_id2 AND d.delegate_user_id = @delegate_user_id ";

            using (DatabaseClient db = new DatabaseClient(Core.InstanceMgr.ProcessInstance))
            {
                // The same practice id is bound twice, as @practice_id1 for the function call and
                // @practice_id2 for the WHERE clause, because the query names the two uses
                // separately.
                using (SmartDataTable dt = new SmartDataTable(query, db,
                                                                new SmartParam("@practice_id1", m_practiceId),
                                                                new SmartParam("@relationship_id", selfRelationshipId),
                                                                new SmartParam("@practice_id2", m_practiceId),
                                                                new SmartParam("@delegate_user_id", m_userId)
                ))
                {
                    foreach (var row in dt)
                    {
                        ProviderDelegateAuthorizer providerDelegate = new ProviderDelegateAuthorizer();

                        Guid providerId = row["provider_id"].GetSysGuid();
                        // A row is kept only when both its provider and its user are found among
                        // the active cache entries; otherwise it is dropped without error.
                        ProviderContract provider = ListCache.Providers.Active.SingleOrDefault(p => p.ProviderId == providerId);
                        if(provider != null)
                        {
                            providerDelegate.ProviderAuth = provider;

                            int userId = row["user_id"].GetInt32();
                            UserContract user = ListCache.Users.Active.SingleOrDefault(u => u.UserId == userId);
                            if(user != null)
                            {
                                providerDelegate.UserAuth = user;

                                providerDelegate.WorkflowUseAlways = row["workflow_use_always_ind"].GetBoolean();
                                providerDelegate.PAQUseAlways = row["paq_use_always_ind"].GetBoolean();
                                providerDelegate.DisplayInWorkflow = row["display_workflow_ind"].GetBoolean();
                                providerDelegate.DisplayInPAQ = row["display_paq_ind"].GetBoolean();

                                providerDelegate.TasksAllowed = row["tasks_ind"].GetBoolean();

                                providerDelegate.DocumentsAllowed = row["documents_ind"].GetBoolean();
                                providerDelegate.ImagesAllowed = row["images_ind"].GetBoolean();
                                providerDelegate.NotesAllowed = row["notes_ind"].GetBoolean();
                                providerDelegate.ICSImagesAllowed = row["ics_ind"].GetBoolean();
                                providerDelegate.OrdersAllowed = row["labs_ind"].GetBoolean();
                                providerDelegate.ReportsAllowed = row["reports_ind"].GetBoolean();
                                providerDelegate.HIEDocumentsAllowed = row["hie_documents_ind"].GetBoolean();

                                providerDelegate.IsOutOfOffice = row["out_of_office_status"].GetBoolean();

                                bool outOfOfficeInd = row["out_of_office_ind"].GetBooleanSafe();
                                bool scheduledInd = row["scheduled_ind"].GetBooleanSafe();

                                // Same precedence as for users: out_of_office_ind wins over
                                // scheduled_ind, and neither gives None.
                                if (outOfOfficeInd)
                                {
                                    providerDelegate.OfficeStatus = OutOfOfficeStatus.OutOfOffice;
                                }
                                else if (scheduledInd)
                                {
                                    providerDelegate.OfficeStatus = OutOfOfficeStatus.Scheduled;
                                }
                                else
                                {
                                    providerDelegate.OfficeStatus = OutOfOfficeStatus.None;
                                }

                                providerDelegates.Add(providerDelegate);
                            }
                        }
                        
                    }
                }
            }

            return providerDelegates;
        }


        /// <summary>
        /// Returns the relationship id described 'Self', or Guid.Empty when no row has that
        /// description; if several rows match, the first row the query returns is used, since the
        /// query has no ORDER BY.
        /// </summary>
        public Guid GetSelfRelationship()
        {
            string query = @"SELECT relationship_id FROM user_provider_relationship WHERE relationship_desc = 'Self'";

            using (DatabaseClient db = new DatabaseClient(Core.InstanceMgr.ProcessInstance))
            {
                using (SmartDataTable dt = new SmartDataTable(query.ToString(), db))
                {
                    if (dt.Count > 0)
                    {
                        return dt[0]["relationship_id"].GetSysGuidSafe();
                    }
                }
            }

            return Guid.Empty;
        }

        #endregion
    }
}
