using System;
using GalraNo.Core;
using GalraNo.Data;

namespace GalraNo.EMR.Data.StoredProcedureCalls
{
    /// <summary>Records a significant chart event (sig_events) through the ng_add_sig_events procedure.</summary>
    public static class ng_add_sig_events
    {
        public enum EventSourceType
        {
            ssIns = 1,
            eInternalOrOther = 2,
            // Named by part 201 too; no source gives its number: new value, uniqueness only.
            DiscreteData = 3
        }

        public enum SigId
        {
            SEVT_ALLRESOLVED = 1,
            SEVT_ALLDELETED = 2,
            eMedSrcMedicationStopped = 3,
            // Named by part 201 too; no source gives its number: new value, uniqueness only.
            PHIFieldAccessed = 4
        }

        public static void Execute(string practiceId, string enterpriseId, Guid sourceId, Guid? encounterId, string source2Id, string source3Id,
            EventSourceType sourceType, SigId sigId, string description, string preMod, string postMod, int userId, string groupId = null)
        {
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                client.ExecuteNonQuery("EXECUTE ng_add_sig_events @practice_id, @enterprise_id, @source_id, @enc_id, @source2_id, @source3_id, "
                    + "@source_type, @sig_id, @sig_msg, @pre_mod, @post_mod, @user_id, @group_id",
                    new SmartParam("@practice_id", practiceId), new SmartParam("@enterprise_id", enterpriseId),
                    new SmartParam("@source_id", sourceId), new SmartParam("@enc_id", encounterId.HasValue ? (object)encounterId.Value : DBNull.Value),
                    new SmartParam("@source2_id", source2Id), new SmartParam("@source3_id", source3Id),
                    new SmartParam("@source_type", (int)sourceType), new SmartParam("@sig_id", (int)sigId),
                    new SmartParam("@sig_msg", description), new SmartParam("@pre_mod", preMod), new SmartParam("@post_mod", postMod),
                    new SmartParam("@user_id", userId), new SmartParam("@group_id", groupId));
            }
        }
    }
}
