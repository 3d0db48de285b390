using System;
using System.Data;
using System.Collections.Generic;
using GalraNo.Data;
using GalraNo.GaldaRel.Core;

namespace GalraNo.GaldaRel.Templates
{
    /// <summary>A set of online forms (templates) that a practice assigns to patients (table nx_template_set).</summary>
    [Serializable]
    public partial class GaldaRelTemplateSet : NGWebRowObject
    {
        public GaldaRelTemplateSet()
        { }

        public GaldaRelTemplateSet(IDataReader reader)
            : base(reader)
        { }

        public string NxPracticeId { get; set; }

        /// <summary>Whether the patient's demographics are filled into the set's forms before they are sent (column prepopulate_ind).</summary>
        public bool PrepopulateDemographicData { get; set; }

        protected override bool SetValue(int index, ref IDataReader reader)
        {
            switch (reader.GetName(index).Trim().ToUpper())
            {
                case "PREPOPULATE_IND":
                    PrepopulateDemographicData = Convert.ToString(ExtractField(reader, index)) == "Y";
                    return true;
                case "DEFAULT_IND":
                    Default = Convert.ToString(ExtractField(reader, index)) == "Y";
                    return true;
                case "RECURRING_IND":
                    Recurring = Convert.ToString(ExtractField(reader, index)) == "Y";
                    return true;
                case "UPLOADED_IND":
                    Uploaded = Convert.ToString(ExtractField(reader, index)) == "Y";
                    return true;
            }
            return base.SetValue(index, ref reader);
        }

        /// <summary>Whether the set reached the portal.</summary>
        public bool Uploaded { get; set; }

        /// <summary>Marks whether the set reached the portal, and when.</summary>
        public void UpdateUploadedFlag(GalraNo.NextMD.Data.ClientDatabaseConnection cdb, NGWebObject currentUser, bool uploaded)
        {
            Uploaded = uploaded;
            UpdateTimeStamp = DateTime.Now;
            cdb.ExecuteNonQuery("UPDATE nx_template_set SET uploaded_ind = @uploaded_ind, update_timestamp = @update_timestamp WHERE row_id = @Id",
                new SmartParam("@uploaded_ind", uploaded ? "Y" : "N"), new SmartParam("@update_timestamp", UpdateTimeStamp), new SmartParam("@Id", Id));
        }

        protected override string SQLExistsStatement(GalraNo.NextMD.Data.ClientDatabaseConnection cdb)
        {
            return "SELECT COUNT(*) FROM nx_template_set WHERE row_id = @Id";
        }

        protected override string SQLInsertStatement(GalraNo.NextMD.Data.ClientDatabaseConnection cdb)
        {
            return "INSERT INTO nx_template_set (row_id, name, nx_practice_id, emr_practice_id, comments, default_ind, prepopulate_ind, sub_category_id, online_identity_id, " +
                "recurring_ind, recurrence_interval, recurrence_frequency, max_recurrence, delete_ind, created_by, create_timestamp, modified_by, modify_timestamp) " +
                "VALUES (@Id, @Name, @nx_practice_id, @emr_practice_id, @comments, @default_ind, @prepopulate_ind, @sub_category_id, @online_identity_id, " +
                "@recurring_ind, @recurrence_interval, @recurrence_frequency, @max_recurrence, @delete_ind, @created_by, @create_timestamp, @modified_by, @modify_timestamp)";
        }

        protected override string SQLUpdateStatement(GalraNo.NextMD.Data.ClientDatabaseConnection cdb)
        {
            return "UPDATE nx_template_set SET name = @Name, nx_practice_id = @nx_practice_id, emr_practice_id = @emr_practice_id, comments = @comments, " +
                "default_ind = @default_ind, prepopulate_ind = @prepopulate_ind, sub_category_id = @sub_category_id, online_identity_id = @online_identity_id, " +
                "recurring_ind = @recurring_ind, recurrence_interval = @recurrence_interval, recurrence_frequency = @recurrence_frequency, max_recurrence = @max_recurrence, " +
                "delete_ind = @delete_ind, modified_by = @modified_by, modify_timestamp = @modify_timestamp WHERE row_id = @Id";
        }

        protected override SmartParam[] SQLCommonInsertUpdateValues(GalraNo.NextMD.Data.ClientDatabaseConnection cdb, NGWebObject currentUser)
        {
            List<SmartParam> parms = new List<SmartParam>(base.SQLCommonInsertUpdateValues(cdb, currentUser));
            parms.Add(new SmartParam("@nx_practice_id", NxPracticeId));
            parms.Add(new SmartParam("@emr_practice_id", EMRPracticeId));
            parms.Add(new SmartParam("@comments", Comments));
            parms.Add(new SmartParam("@default_ind", Default ? "Y" : "N"));
            parms.Add(new SmartParam("@prepopulate_ind", PrepopulateDemographicData ? "Y" : "N"));
            parms.Add(new SmartParam("@sub_category_id", SubCategoryId));
            parms.Add(new SmartParam("@online_identity_id", OnlineIdentityId));
            parms.Add(new SmartParam("@recurring_ind", Recurring ? "Y" : "N"));
            parms.Add(new SmartParam("@recurrence_interval", RecurrenceInterval));
            parms.Add(new SmartParam("@recurrence_frequency", (int)RecurrenceFrequency));
            parms.Add(new SmartParam("@max_recurrence", MaxRecurrence));
            return parms.ToArray();
        }
    }
}
