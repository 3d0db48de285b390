using System;
using GalraNo.Core;
using GalraNo.Data;

namespace GalraNo.EMR.Data.Medication
{
    public partial class ProviderDbHelper
    {
        /// <summary>The text GetSupervisorId gives for a provider who needs supervision and has no default supervisor (no GUID).</summary>
        public const string SUPERVISOR_NOT_SET = "NOT SET";

        /// <summary>
        /// The default supervising provider of a provider who prescribes under supervision (provider_mstr.erx_supervisor_req_ind 'Y')
        /// in the practice (provider_practice_mstr.supervising_provider_id); SUPERVISOR_NOT_SET where none is stored; empty when
        /// the provider needs no supervision.
        /// </summary>
        public string GetSupervisorId(string providerId, string practiceId)
        {
            Guid id;
            if (!Guid.TryParse(providerId, out id))
                return string.Empty;
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            using (SmartDataTable table = new SmartDataTable("SELECT ppm.supervising_provider_id FROM provider_mstr pm LEFT JOIN provider_practice_mstr ppm "
                + "ON ppm.provider_id = pm.provider_id AND ppm.practice_id = @practice_id WHERE pm.provider_id = @provider_id AND pm.erx_supervisor_req_ind = 'Y'",
                client, new SmartParam("@practice_id", practiceId), new SmartParam("@provider_id", id)))
            {
                if (table.Count == 0)
                    return string.Empty;
                string supervisor = table[0]["supervising_provider_id"].GetString();
                return string.IsNullOrEmpty(supervisor) ? SUPERVISOR_NOT_SET : supervisor;
            }
        }
    }
}

namespace GalraNo.EMR.Data.Medication
{
    public partial class ProviderDbHelper
    {
        /// <summary>The provider the user is the "Self" user of in the practice (user_provider_xref); empty when there is none.</summary>
        public string GetProviderForUser(string userId, string practiceId)
        {
            int user;
            if (!int.TryParse(userId, out user))
                return string.Empty;
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            using (SmartDataTable table = new SmartDataTable("SELECT x.provider_id FROM user_provider_xref x JOIN user_provider_relationship r "
                + "ON r.relationship_id = x.relationship_id WHERE x.practice_id = @practice_id AND x.user_id = @user_id AND r.relationship_desc = 'Self'",
                client, new SmartParam("@practice_id", practiceId), new SmartParam("@user_id", user)))
            {
                return table.Count > 0 ? table[0]["provider_id"].GetString().ToUpper() : string.Empty;
            }
        }
    }
}
