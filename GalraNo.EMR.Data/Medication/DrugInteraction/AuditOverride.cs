using System.Collections.Generic;
using GalraNo.Core;
using GalraNo.Data;

namespace GalraNo.EMR.Data.Medication.DrugInteraction
{
    /// <summary>An override reason a provider can pick when acknowledging DUR findings (dur_override_reason).</summary>
    public class AuditOverride
    {
        public string Comment { get; set; }
    }

    public class AuditOverrideLoader
    {
        /// <summary>The provider's active override reasons, in the order they were entered.</summary>
        public List<AuditOverride> GetActiveListByProviderID(string providerId)
        {
            List<AuditOverride> list = new List<AuditOverride>();
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            using (SmartDataTable table = new SmartDataTable("SELECT comment FROM dur_override_reason WHERE provider_id = @provider_id AND active_ind = 'Y' "
                + "ORDER BY seq_no", client, new SmartParam("@provider_id", providerId)))
            {
                for (int i = 0; i < table.Count; i++)
                    list.Add(new AuditOverride { Comment = table[i]["comment"].GetString() });
            }
            return list;
        }
    }
}
