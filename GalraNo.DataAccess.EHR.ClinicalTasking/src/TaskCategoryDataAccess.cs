using System;
using System.Collections.Generic;
using GalraNo.Data;
using GalraNo.Contract.EHR.ClinicalTasking;
using GalraNo.Core;

namespace GalraNo.DataAccess.EHR.ClinicalTasking
{
    public class TaskCategoryDataAccess : ITaskCategoryDataAccess
    {
        /// <summary>
        /// Shared column list; each caller appends its own FROM clause, and FillCategoryFromReader
        /// reads exactly these two columns.
        /// </summary>
        static readonly string GetCategoriesSelect = @"SELECT categ_id, categ_name ";

        public TaskCategoryDataAccess()
        {
        }

        public IEnumerable<TaskCategory> GetCategories()
        {
            string query = GetCategoriesSelect + @"FROM todo_categ_list
                WHERE delete_ind = 'N' 
                ORDER BY categ_name ";

            using (DatabaseClient db = new DatabaseClient(Core.InstanceMgr.ProcessInstance))
            {
                using (SmartDataTable dt = new SmartDataTable(query, db))
                {
                    List<TaskCategory> categories = new List<TaskCategory>();

                    foreach (var row in dt)
                    {
                        TaskCategory category = new TaskCategory();
                        FillCategoryFromReader(category, row);
                        categories.Add(category);
                    }
                    return categories; 
                }
            }
        }


        /// <summary>
        /// Never returns null: when no row has the id, the new TaskCategory is returned with its
        /// fields left at their defaults.
        /// </summary>
        public TaskCategory Get(Guid categoryId)
        {
            TaskCategory category = new TaskCategory();

            string query = GetCategoriesSelect + @"FROM todo_categ_list WHERE categ_id = @categ_id ";
                
            using (DatabaseClient db = new DatabaseClient(Core.InstanceMgr.ProcessInstance))
            {
                using (SmartDataTable dt = new SmartDataTable(query, db, new SmartParam("@categ_id", categoryId)))
                {
                    if (dt.Count > 0)
                    {
                        FillCategoryFromReader(category, dt[0]);
                    }
                }
            }
            return category;
        }

        /// <summary>
        /// Counts only rows not marked deleted, so a name used only by deleted categories reads as
        /// not existing.
        /// </summary>
        public bool ExistsByName(string categoryName)
        {
            string query = @"SELECT COUNT(*) FROM todo_categ_list WHERE categ_name = @categ_name AND delete_ind = 'N' ";

            using (DatabaseClient db = new DatabaseClient(Core.InstanceMgr.ProcessInstance))
            {
                return db.ExecuteSmartValue(query, new SmartParam("@categ_name", categoryName)).GetInt32() > 0;
            }
        }

        public bool ExistsById(Guid categoryId)
        {
            string query = @"SELECT COUNT(*) FROM todo_categ_list WHERE categ_id = @categ_id ";

            using (DatabaseClient db = new DatabaseClient(Core.InstanceMgr.ProcessInstance))
            {
                return db.ExecuteSmartValue(query, new SmartParam("@categ_id", categoryId)).GetInt32() > 0;
            }
        }

        /// <summary>
        /// The caller supplies the UniqueId; this method does not check for an existing id or name,
        /// which ExistsById and ExistsByName can check beforehand.
        /// </summary>
        public void Add(TaskCategory category)
        {
            string query = @"INSERT INTO todo_categ_list (categ_id, categ_name) VALUES (@categ_id, @categ_name) ";

            using (DatabaseClient db = new DatabaseClient(Core.InstanceMgr.ProcessInstance))
            {
                db.ExecuteNonQuery(query, new SmartParam("@categ_id", category.UniqueId), new SmartParam("@categ_name", category.Name));
            }
        }

        public void Update(TaskCategory category)
        {
            string query = @"UPDATE todo_categ_list SET categ_name = @categ_name WHERE categ_id = @categ_id ";

            using (DatabaseClient db = new DatabaseClient(Core.InstanceMgr.ProcessInstance))
            {
                db.ExecuteNonQuery(query, new SmartParam("@categ_name", category.Name), new SmartParam("@categ_id", category.UniqueId));
            }
        }

        /// <summary>
        /// Soft delete: the row stays in the table, and Get, ExistsById and Update still act on it.
        /// </summary>
        public void Delete(Guid categoryId)
        {
            string query = @"UPDATE todo_categ_list SET delete_ind = 'Y' WHERE categ_id = @categ_id ";

            using (DatabaseClient db = new DatabaseClient(Core.InstanceMgr.ProcessInstance))
            {
                db.ExecuteNonQuery(query, new SmartParam("@categ_id", categoryId) );
            }
        }

        private void FillCategoryFromReader(TaskCategory category, SmartRow row)
        {
            category.UniqueId = row["categ_id"].GetSysGuid();
            category.Name = row["categ_name"].GetString();
        }
    }
}
