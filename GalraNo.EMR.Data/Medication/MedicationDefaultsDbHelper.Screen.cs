// The medication defaults as the maintenance screen writes, hides and deletes them.
using GalraNo.Core;
using GalraNo.Data;

namespace GalraNo.EMR.Data.Medication
{
    public partial class MedicationDefaultsDbHelper : IMedicationDefaultsDbHelper
    {
        public void WriteDefaultsToDatabase(MedicationDefaultTypeEnum type, int medId, IMedicationDefaults defaults, string enterpriseId, int userId)
        {
            MedicationDefaults row = defaults as MedicationDefaults ?? new MedicationDefaults
            {
                DefaultSig = defaults.DefaultSig,
                Quantity = defaults.Quantity,
                Refills = defaults.Refills,
                DispenseAsWritten = defaults.DispenseAsWritten,
                GenericOkInd = defaults.GenericOkInd
            };
            WriteDefaultsToDatabase(type, medId, row, enterpriseId, userId);
        }

        /// <summary>Stores whether the medication is hidden for the enterprise (med_hidden).</summary>
        public void WriteHiddenFlagToDatabase(int medId, IMedicationDefaults defaults, string enterpriseId, int userId)
        {
            SmartParam[] p = {
                new SmartParam("@med_id", medId), new SmartParam("@enterprise_id", enterpriseId),
                new SmartParam("@hidden_ind", defaults.IsHidden ? "Y" : "N"), new SmartParam("@user_id", userId) };
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                if (client.ExecuteNonQuery("UPDATE med_hidden SET hidden_ind = @hidden_ind, modified_by = @user_id, modify_timestamp = CURRENT_TIMESTAMP "
                    + "WHERE med_id = @med_id AND enterprise_id = @enterprise_id", p) == 0)
                {
                    client.ExecuteNonQuery("INSERT INTO med_hidden (med_id, enterprise_id, hidden_ind, modified_by, modify_timestamp) "
                        + "VALUES (@med_id, @enterprise_id, @hidden_ind, @user_id, CURRENT_TIMESTAMP)", p);
                }
            }
        }

        /// <summary>
        /// Gives a new default the starting quantity, refills and dispense-as-written. No source names
        /// other global values, so a new default starts empty: no quantity, no refills, substitution allowed.
        /// </summary>
        public void SetValuesToGlobalDefaults(ref IMedicationDefaults defaults)
        {
            defaults.Quantity = string.Empty;
            defaults.Refills = 0;
            defaults.DispenseAsWritten = false;
        }

        /// <summary>Removes the defaults of that type and medication for the enterprise.</summary>
        public void DeleteMedicationDefaultValues(MedicationDefaultTypeEnum type, int medId, string enterpriseId, string practiceId, int userId)
        {
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                client.ExecuteNonQuery("DELETE FROM med_defaults WHERE default_type = @default_type AND med_id = @med_id AND enterprise_id = @enterprise_id",
                    new SmartParam("@default_type", (int)type), new SmartParam("@med_id", medId), new SmartParam("@enterprise_id", enterpriseId));
            }
        }
        /// <summary>The saved defaults of that type and medication for the enterprise; DefaultExists is false where none are saved.</summary>
        public MedicationDefaults ReadDefaultsFromDatabase(MedicationDefaultTypeEnum type, int medId, string enterpriseId)
        {
            MedicationDefaults defaults = new MedicationDefaults();
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            using (SmartDataTable table = new SmartDataTable("SELECT default_sig, quantity, refills, daw_ind, created_by, create_timestamp, modified_by, "
                + "modify_timestamp FROM med_defaults WHERE default_type = @default_type AND med_id = @med_id AND enterprise_id = @enterprise_id",
                client, new SmartParam("@default_type", (int)type), new SmartParam("@med_id", medId), new SmartParam("@enterprise_id", enterpriseId)))
            {
                if (table.Count == 0)
                    return defaults;
                SmartRow row = table[0];
                defaults.DefaultExists = true;
                defaults.DefaultSig = row["default_sig"].GetString();
                defaults.Quantity = row["quantity"].GetString();
                defaults.Refills = row["refills"].GetInt32Safe();
                defaults.DispenseAsWritten = row["daw_ind"].GetString() == "Y";
                defaults.GenericOkInd = !defaults.DispenseAsWritten;
                defaults.CreatedBy = row["created_by"].GetInt32Safe();
                defaults.ModifiedBy = row["modified_by"].GetInt32Safe();
                if (!row["create_timestamp"].IsNull) defaults.CreateTimestamp = row["create_timestamp"].GetDateTime();
                if (!row["modify_timestamp"].IsNull) defaults.ModifyTimestamp = row["modify_timestamp"].GetDateTime();
            }
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            using (SmartDataTable hidden = new SmartDataTable("SELECT hidden_ind FROM med_hidden WHERE med_id = @med_id AND enterprise_id = @enterprise_id",
                client, new SmartParam("@med_id", medId), new SmartParam("@enterprise_id", enterpriseId)))
            {
                defaults.IsHidden = hidden.Count > 0 && hidden[0]["hidden_ind"].GetString() == "Y";
            }
            return defaults;
        }
    }
}
