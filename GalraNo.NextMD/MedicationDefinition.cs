using System;
using System.Data;
using GalraNo.GaldaRel.Core;

namespace GalraNo.GaldaRel.Medications
{
    /// <summary>A medication of the site's drug list (table medication_definition), sent to each enterprise.</summary>
    [Serializable]
    public class MedicationDefinition : NGWebRowObject
    {
        public MedicationDefinition()
        { }

        public MedicationDefinition(IDataReader reader)
            : base(reader)
        { }

        /// <summary>The enterprise a copy is sent for.</summary>
        public string NXEnterpriseID { get; set; }

        protected override string SQLExistsStatement(GalraNo.NextMD.Data.ClientDatabaseConnection cdb)
        {
            return "SELECT COUNT(*) FROM medication_definition WHERE row_id = @Id";
        }

        protected override string SQLInsertStatement(GalraNo.NextMD.Data.ClientDatabaseConnection cdb)
        {
            return "INSERT INTO medication_definition (row_id, name, delete_ind, created_by, create_timestamp, modified_by, modify_timestamp) " +
                "VALUES (@Id, @Name, @delete_ind, @created_by, @create_timestamp, @modified_by, @modify_timestamp)";
        }

        protected override string SQLUpdateStatement(GalraNo.NextMD.Data.ClientDatabaseConnection cdb)
        {
            return "UPDATE medication_definition SET name = @Name, delete_ind = @delete_ind, modified_by = @modified_by, modify_timestamp = @modify_timestamp WHERE row_id = @Id";
        }
    }
}
