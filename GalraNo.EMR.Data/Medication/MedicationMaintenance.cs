using System.Collections.Generic;
using System.Globalization;
using GalraNo.Core;
using GalraNo.Data;

namespace GalraNo.EMR.Data.Medication
{
    /// <summary>
    /// What a set of medication defaults belongs to. No source gives the values; only their
    /// difference matters, so they are numbered in order.
    /// </summary>
    public enum MedicationDefaultTypeEnum
    {
        MEDICATION,
        BRAND_MED,
        GENERIC_MED,
        MED_CONCEPT,
        ETC,
        USER_DEFINED,
        Medication,
        MedData,
        MedConcept,
        MedCon,
        MedETC,
        Ett
    }

    /// <summary>The defaults of a prescription of a medication.</summary>
    public partial class MedicationDefaults
    {
        public string DefaultSig { get; set; }
        public string Quantity { get; set; }
        public int Refills { get; set; }
        public bool GenericOkInd { get; set; }
        public bool DispenseAsWritten { get; set; }
    }

    /// <summary>Medication defaults (med_defaults, one row per default type, medication and enterprise).</summary>
    public partial class MedicationDefaultsDbHelper
    {
        private static readonly MedicationDefaultsDbHelper s_instance = new MedicationDefaultsDbHelper();
        public static MedicationDefaultsDbHelper Instance { get { return s_instance; } }

        public void WriteDefaultsToDatabase(MedicationDefaultTypeEnum type, int medId, MedicationDefaults defaults, string enterpriseId, int userId)
        {
            SmartParam[] p = {
                new SmartParam("@default_type", (int)type), new SmartParam("@med_id", medId), new SmartParam("@enterprise_id", enterpriseId),
                new SmartParam("@default_sig", defaults.DefaultSig ?? string.Empty), new SmartParam("@quantity", defaults.Quantity ?? string.Empty),
                new SmartParam("@refills", defaults.Refills), new SmartParam("@daw_ind", defaults.DispenseAsWritten ? "Y" : "N"),
                new SmartParam("@user_id", userId) };
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                if (client.ExecuteNonQuery("UPDATE med_defaults SET default_sig = @default_sig, quantity = @quantity, refills = @refills, daw_ind = @daw_ind, "
                    + "modified_by = @user_id, modify_timestamp = CURRENT_TIMESTAMP WHERE default_type = @default_type AND med_id = @med_id "
                    + "AND enterprise_id = @enterprise_id", p) == 0)
                {
                    client.ExecuteNonQuery("INSERT INTO med_defaults (default_type, med_id, enterprise_id, default_sig, quantity, refills, daw_ind, "
                        + "created_by, create_timestamp, modified_by, modify_timestamp) VALUES (@default_type, @med_id, @enterprise_id, @default_sig, "
                        + "@quantity, @refills, @daw_ind, @user_id, CURRENT_TIMESTAMP, @user_id, CURRENT_TIMESTAMP)", p);
                }
            }
        }
    }

    /// <summary>A medication's state controlled-substance rules.</summary>
    public class MedStateDeaRegulationsData : IMedMaint_StateDeaRegsModel
    {
        public MedStateDeaRegulationsData(int medId, int stateDeaId)
        {
            MedId = medId;
            StateDeaId = stateDeaId;
        }

        public int MedId { get; set; }
        public int StateDeaId { get; set; }
        public bool DisableErx { get; set; }
        public bool DisableFax { get; set; }
        public bool IsModified { get; set; }
        public bool IsLoadedFromDb { get; set; }
    }

    /// <summary>The state controlled-substance rules of medications (med_state_dea_regs).</summary>
    public partial class MedStateDeaRegulationsDbHelper : IMedStateDeaRegulationsDbHelper
    {
        private static readonly MedStateDeaRegulationsDbHelper s_instance = new MedStateDeaRegulationsDbHelper();
        public static MedStateDeaRegulationsDbHelper Instance { get { return s_instance; } }

        public void WriteToDatabase(int userId, MedStateDeaRegulationsData data)
        {
            SmartParam[] p = {
                new SmartParam("@med_id", data.MedId), new SmartParam("@state_dea_id", data.StateDeaId),
                new SmartParam("@disable_erx_ind", data.DisableErx ? "Y" : "N"), new SmartParam("@disable_fax_ind", data.DisableFax ? "Y" : "N"),
                new SmartParam("@user_id", userId) };
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                if (client.ExecuteNonQuery("UPDATE med_state_dea_regs SET state_dea_id = @state_dea_id, disable_erx_ind = @disable_erx_ind, "
                    + "disable_fax_ind = @disable_fax_ind, modified_by = @user_id, modify_timestamp = CURRENT_TIMESTAMP WHERE med_id = @med_id", p) == 0)
                {
                    client.ExecuteNonQuery("INSERT INTO med_state_dea_regs (med_id, state_dea_id, disable_erx_ind, disable_fax_ind, created_by, "
                        + "create_timestamp, modified_by, modify_timestamp) VALUES (@med_id, @state_dea_id, @disable_erx_ind, @disable_fax_ind, "
                        + "@user_id, CURRENT_TIMESTAMP, @user_id, CURRENT_TIMESTAMP)", p);
                }
            }
        }

        /// <summary>The medication's rules, or null.</summary>
        public MedStateDeaRegulationsData GetMedStateDeaRegulations(int medId)
        {
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            using (SmartDataTable table = new SmartDataTable("SELECT state_dea_id, disable_erx_ind, disable_fax_ind FROM med_state_dea_regs WHERE med_id = @med_id",
                client, new SmartParam("@med_id", medId)))
            {
                if (table.Count == 0)
                    return null;
                SmartRow r = table[0];
                return new MedStateDeaRegulationsData(medId, r["state_dea_id"].GetInt32Safe())
                {
                    DisableErx = r["disable_erx_ind"].GetString() == "Y",
                    DisableFax = r["disable_fax_ind"].GetString() == "Y",
                    IsLoadedFromDb = true
                };
            }
        }
    }

    /// <summary>A controlled-substance (DEA) schedule: 0 none, 1 to 5 schedules I to V.</summary>
    public class DeaClass
    {
        public DeaClass(int classId, string description)
        {
            ClassId = classId;
            Description = description;
        }

        public int ClassId { get; private set; }
        public string Description { get; private set; }

        public override string ToString()
        {
            return Description;
        }
    }

    public static class DeaClassHelper
    {
        /// <summary>The schedules in ClassId order, so that a class id is also its index in the list.</summary>
        public static List<DeaClass> GetDeaClasses()
        {
            List<DeaClass> classes = new List<DeaClass>();
            classes.Add(new DeaClass(0, "Not Controlled"));
            string[] roman = { "I", "II", "III", "IV", "V" };
            for (int i = 0; i < roman.Length; i++)
                classes.Add(new DeaClass(i + 1, string.Format(CultureInfo.InvariantCulture, "Schedule {0}", roman[i])));
            return classes;
        }

        /// <summary>The schedule's name (GetDeaClasses' text); empty for a class id it does not list.</summary>
        public static string GetDeaClassDescription(int deaClassId)
        {
            List<DeaClass> classes = GetDeaClasses();
            return deaClassId >= 0 && deaClassId < classes.Count ? classes[deaClassId].Description : string.Empty;
        }
    }
}
