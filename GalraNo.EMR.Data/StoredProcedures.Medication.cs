using System;
using GalraNo.Core;
using GalraNo.Data;
using GalraNo.EMR.Data.Medication;

namespace GalraNo.EMR.Data
{
    public static partial class StoredProcedures
    {
        /// <summary>
        /// Adds the prescription to the chart (in its encounter, created when it has none); newMedId gets its id,
        /// retVal 0 on success (else -1 with the error in message). With autoStop the medication it renews
        /// (RenewParentId) is stopped today.
        /// </summary>
        public static void AddPatientMedication(MedicationData med, string userId, ref int retVal, ref string message, ref Guid newMedId, bool autoStop)
        {
            try
            {
                new MedicationDbHelper().AddMedicationToEncounter(med, userId, true);
                newMedId = med.Id;
                Guid parent;
                if (autoStop && Guid.TryParse(med.RenewParentId, out parent) && parent != Guid.Empty)
                {
                    using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
                    {
                        client.ExecuteNonQuery("UPDATE patient_medication SET stop_date = CURRENT_DATE WHERE uniq_id = @uniq_id AND stop_date IS NULL",
                            new SmartParam("@uniq_id", parent));
                    }
                }
                retVal = 0;
                message = string.Empty;
            }
            catch (Exception ex)
            {
                retVal = -1;
                message = ex.Message;
            }
        }
    }
}

namespace GalraNo.EMR.Data
{
    public static partial class StoredProcedures
    {
        /// <summary>Template positions a gperms row holds (info is 250 characters, one a position).</summary>
        private const int C_GPERMS_POSITIONS_PER_ROW = 250;

        /// <summary>
        /// Makes room for a new template (document) position in every security group's permissions: the gperms row that holds
        /// the position (seqno 5 and up, 250 positions a row) is added, blank (no rights), to each group that lacks it.
        /// </summary>
        public static void AddGPermsRow(int permPos, int userId)
        {
            int seqno = 5 + (permPos - 1) / C_GPERMS_POSITIONS_PER_ROW;
            using (GalraNo.Data.DatabaseClient client = new GalraNo.Data.DatabaseClient(GalraNo.Core.InstanceMgr.ProcessInstance))
            {
                client.ExecuteNonQuery("INSERT INTO gperms (group_id, seqno, info) SELECT g.group_id, @seqno, '' FROM security_groups g "
                    + "WHERE NOT EXISTS (SELECT 1 FROM gperms p WHERE p.group_id = g.group_id AND p.seqno = @seqno)",
                    new GalraNo.Data.SmartParam("@seqno", seqno));
            }
        }
    }
}
