using System.Collections.Generic;
using GalraNo.Data;
using GalraNo.EMR.Cache;
using GalraNo.EMR.Contracts;
using GalraNo.Core;
using GalraNo.Contract.EHR.ClinicalTasking;
using GalraNo.EMR.Data;

namespace GalraNo.DataAccess.EHR.ClinicalTasking
{
    public class TaskTabDataAccess : ITaskTabDataAccess
    {
        /// <summary>
        /// Set once by a constructor; m_userId scopes GetTabs, Add and DeleteAllTabs to one user,
        /// while m_enterpriseId and m_practiceId are read only when the overload constructor loads
        /// the cache.
        /// </summary>
        private string m_enterpriseId = string.Empty;
        private string m_practiceId = string.Empty;
        private string m_userId = string.Empty;


        /// <summary>
        /// Default Constructor
        /// </summary>
        public TaskTabDataAccess()
        {
            m_enterpriseId = CurrentEnv.enterprise_id;
            m_practiceId = CurrentEnv.practice_id;
            m_userId = CurrentEnv.user_id;

            // Loads the shared cache only if it is not loaded yet.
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
        public TaskTabDataAccess(string enterpriseId, string practiceId, string userId)
        {
            m_enterpriseId = enterpriseId;
            m_practiceId = practiceId;
            m_userId = userId;

            if (!ListCacheLoader.IsLoaded)
            {
                ListCacheLoader.Load(m_enterpriseId, m_practiceId, m_userId);
            }
        }

        public IEnumerable<TaskTab> GetTabs()
        {
            using (DatabaseClient db = new DatabaseClient(Core.InstanceMgr.ProcessInstance))
            {

                // The outer joins give one row per tab-category pair, and a single row with NULL
                // category columns for a tab with no links; rows come ordered by tab_order, so
                // tabs appear in the result in that order.
                string query = @"SELECT t.tab_id, 
					t.tab_name,
					x.categ_id,
					c.categ_name
                FROM todo_tabs t
                LEFT OUTER JOIN todo_tab_xref x ON t.tab_id = x.tab_id
                LEFT OUTER JOIN todo_categ_list c ON x.categ_id = c.categ_id
                WHERE t.user_id = @user_id
                ORDER BY t.tab_order ";

                using (SmartDataTable dt = new SmartDataTable(query, db, new SmartParam("@user_id", m_userId)))
                {
                    List<TaskTab> tabs = new List<TaskTab>();

                    foreach (var row in dt)
                    {
                        System.Guid tabId = row["tab_id"].GetSysGuid();

                        // Looks for a tab built from an earlier row. Searching the whole list, not
                        // only the last tab, still groups correctly when rows of two tabs with
                        // equal tab_order interleave. Example: rows (A, c1), (A, c2), (B, NULL)
                        // give tab A with c1 and c2 and tab B with an empty list.
                        TaskTab tab = tabs.Find(t => t.UniqueId == tabId);
                        bool tabExists = tab != null;

                        if (!tabExists)
                        {
                            tab = new TaskTab();
                            tab.UniqueId = tabId;
                            tab.Name = row["tab_name"].GetString();
                            tab.Categories = new List<TaskCategory>();
                        }

                        // A NULL categ_id marks a tab with no categories, so its list stays empty
                        // instead of getting a blank category.
                        if (!row["categ_id"].IsNull)
                        {
                            TaskCategory category = new TaskCategory();
                            category.UniqueId = row["categ_id"].GetSysGuid();
                            category.Name = row["categ_name"].GetString();

                            // The cast cannot give null here, because every tab in this list was
                            // created above with a List<TaskCategory>.
                            var tabCategories = tab.Categories as List<TaskCategory>;
                            tabCategories.Add(category);
                        }

                        // The tab is added to the result only on its first row, so later rows
                        // extend the same object and no tab appears twice.
                        if(!tabExists)
                        {
                            tabs.Add(tab);
                        }
                        
                    }
                    return tabs;
                }
            }
        }


        /// <summary>
        /// The order value is stored as given; other tabs are not renumbered or checked.
        /// </summary>
        public void Add(TaskTab tab, int order)
        {
            string query = @"INSERT INTO todo_tabs (user_id, tab_id, tab_name, tab_order)
                VALUES (@user_id, @tab_id, @tab_name, @tab_order) ";

            using (DatabaseClient db = new DatabaseClient(Core.InstanceMgr.ProcessInstance))
            {
                db.ExecuteNonQuery(query,
                                    new SmartParam("@user_id", m_userId),
                                    new SmartParam("@tab_id", tab.UniqueId),
                                    new SmartParam("@tab_name", tab.Name),
                                    new SmartParam("@tab_order", order));
            }
        }

        /// <summary>
        /// Adds one link row; GetTabs returns one category entry for each link row of a tab.
        /// </summary>
        public void AddTabCategoryXRef(System.Guid tabId, System.Guid categoryId)
        {
            string query = @"INSERT INTO todo_tab_xref (tab_id, categ_id)
                VALUES (@tab_id, @categ_id) ";

            using (DatabaseClient db = new DatabaseClient(Core.InstanceMgr.ProcessInstance))
            {
                db.ExecuteNonQuery(query,
                                    new SmartParam("@tab_id", tabId),
                                    new SmartParam("@categ_id", categoryId) );
            }
        }

        public void DeleteAllTabs()
        {

            string query = @"DELETE FROM todo_tabs WHERE user_id = @user_id ";

            using (DatabaseClient db = new DatabaseClient(Core.InstanceMgr.ProcessInstance))
            {
                db.ExecuteNonQuery(query, new SmartParam("@user_id", m_userId));
            }
        }

        /// <summary>
        /// Removes all category links of one tab whichever user owns it, since the only filter is
        /// the tab id.
        /// </summary>
        public void DeleteTabCategoryXRef(System.Guid tabId)
        {
            string query = @"DELETE FROM todo_tab_xref WHERE tab_id = @tab_id ";

            using (DatabaseClient db = new DatabaseClient(Core.InstanceMgr.ProcessInstance))
            {
                db.ExecuteNonQuery(query, new SmartParam("@tab_id", tabId));
            }
        }
    }
}
