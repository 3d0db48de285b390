using System;
using GalraNo.Core;
using GalraNo.Data;

namespace GalraNo.EMR.Data
{
    /// <summary>The EMR's stored procedure calls that return no rows.</summary>
    public static partial class StoredProcedures
    {
        /// <summary>Sets the patient's no-active-medications flag ("Y"/"N") in the practice, or in every practice of the enterprise for an enterprise chart.</summary>
        public static bool SetNoActiveMedsInd(string personId, string practiceId, string flag, string enterpriseId, bool isEnterpriseChart)
        {
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                client.ExecuteNonQuery("EXECUTE ng_set_no_active_meds_ind @person_id, @practice_id, @flag, @enterprise_id, @enterprise_chart",
                    new SmartParam("@person_id", new Guid(personId)), new SmartParam("@practice_id", practiceId), new SmartParam("@flag", flag),
                    new SmartParam("@enterprise_id", enterpriseId), new SmartParam("@enterprise_chart", isEnterpriseChart ? "Y" : "N"));
                return true;
            }
        }

        /// <summary>Whether the patient is marked as taking no active medications ("Y") in the practice, or in any practice of the enterprise for an enterprise chart.</summary>
        public static bool GetNoActiveMedsInd(string personId, string practiceId, bool isEnterpriseChart, string enterpriseId)
        {
            Guid person;
            if (!Guid.TryParse(personId, out person))
                return false;
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                return client.ExecuteSmartValue("SELECT COUNT(*) FROM patient WHERE person_id = @person_id AND enterprise_id = @enterprise_id "
                    + "AND (@enterprise_chart = 'Y' OR practice_id = @practice_id) AND no_active_meds_ind = 'Y'",
                    new SmartParam("@person_id", person), new SmartParam("@enterprise_id", enterpriseId),
                    new SmartParam("@enterprise_chart", isEnterpriseChart ? "Y" : "N"), new SmartParam("@practice_id", practiceId)).GetInt32() > 0;
            }
        }

        /// <summary>Whether the database holds a procedure of that name.</summary>
        public static bool IsStoredProcedureExists(string name)
        {
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                return client.ExecuteSmartValue("SELECT COUNT(*) FROM information_schema.routines WHERE routine_name = @name",
                    new SmartParam("@name", name)).GetInt32() > 0;
            }
        }

        /// <summary>Records a deleted prescription so the export can withdraw it.</summary>
        public static void MarkDeletedMedForExport(string medicationId)
        {
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                client.ExecuteNonQuery("EXECUTE ng_mark_deleted_med_for_export @medication_id", new SmartParam("@medication_id", new Guid(medicationId)));
            }
        }
    }
}
