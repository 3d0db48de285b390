using System;
using System.Data;
using GalraNo.GaldaRel.Core;

namespace GalraNo.GaldaRel.Practice
{
    /// <summary>A pharmacy of the site's list (table pharmacy_definition), sent to each enterprise.</summary>
    [Serializable]
    public partial class PharmacyDefinition : NGWebRowObject, GalraNo.GaldaRel.Medications.IPharmacyInfo
    {
        public PharmacyDefinition()
        { }

        public PharmacyDefinition(IDataReader reader)
            : base(reader)
        { }

        /// <summary>The enterprise a copy is sent for (the name as the processors spell it).</summary>
        public string NXEnterpiseID { get; set; }

        public string NXPracticeID { get; set; }

        protected override string SQLExistsStatement(GalraNo.NextMD.Data.ClientDatabaseConnection cdb)
        {
            return "SELECT COUNT(*) FROM pharmacy_definition WHERE row_id = @Id";
        }

        protected override string SQLInsertStatement(GalraNo.NextMD.Data.ClientDatabaseConnection cdb)
        {
            return "INSERT INTO pharmacy_definition (row_id, name, nx_practice_id, delete_ind, created_by, create_timestamp, modified_by, modify_timestamp) " +
                "VALUES (@Id, @Name, @nx_practice_id, @delete_ind, @created_by, @create_timestamp, @modified_by, @modify_timestamp)";
        }

        protected override string SQLUpdateStatement(GalraNo.NextMD.Data.ClientDatabaseConnection cdb)
        {
            return "UPDATE pharmacy_definition SET name = @Name, nx_practice_id = @nx_practice_id, delete_ind = @delete_ind, modified_by = @modified_by, " +
                "modify_timestamp = @modify_timestamp WHERE row_id = @Id";
        }

        protected override GalraNo.Data.SmartParam[] SQLCommonInsertUpdateValues(GalraNo.NextMD.Data.ClientDatabaseConnection cdb, NGWebObject currentUser)
        {
            System.Collections.Generic.List<GalraNo.Data.SmartParam> parms = new System.Collections.Generic.List<GalraNo.Data.SmartParam>(base.SQLCommonInsertUpdateValues(cdb, currentUser));
            parms.Add(new GalraNo.Data.SmartParam("@nx_practice_id", NXPracticeID ?? string.Empty));
            return parms.ToArray();
        }
    }
}
