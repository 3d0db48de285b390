using System;
using System.Data;
using GalraNo.Data;
using GalraNo.GaldaRel.Core;
using GalraNo.NextMD.Data;

namespace GalraNo.GaldaRel.Communications
{
    /// <summary>A category of the workflow tasks that portal messages create (table workflow_task_category).</summary>
    [Serializable]
    public class GaldaRelWorkFlowTaskCategory : NGWebRowObject
    {
        public GaldaRelWorkFlowTaskCategory()
        { }

        public GaldaRelWorkFlowTaskCategory(IDataReader reader)
            : base(reader)
        { }

        protected override string SQLExistsStatement(ClientDatabaseConnection cdb)
        {
            return "SELECT COUNT(*) FROM workflow_task_category WHERE row_id = @Id";
        }

        protected override string SQLInsertStatement(ClientDatabaseConnection cdb)
        {
            return "INSERT INTO workflow_task_category (row_id, name, delete_ind, created_by, create_timestamp, modified_by, modify_timestamp) " +
                "VALUES (@Id, @Name, @delete_ind, @created_by, @create_timestamp, @modified_by, @modify_timestamp)";
        }

        protected override string SQLUpdateStatement(ClientDatabaseConnection cdb)
        {
            return "UPDATE workflow_task_category SET name = @Name, delete_ind = @delete_ind, modified_by = @modified_by, modify_timestamp = @modify_timestamp WHERE row_id = @Id";
        }
    }
}
