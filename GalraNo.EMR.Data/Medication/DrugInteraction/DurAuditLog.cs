using System;
using System.Collections.Generic;
using GalraNo.Core;
using GalraNo.Data;

namespace GalraNo.EMR.Data.Medication.DrugInteraction
{
    /// <summary>One finding of a DUR review as the audit (dur_audit) holds it.</summary>
    public class DurAuditLog
    {
        /// <summary>The finding's DrugInteractionProblem.eProblemEventType, as its number.</summary>
        public int EventTypeID { get; set; }
        public string CausativeAgent { get; set; }
        public string OverrideText { get; set; }
    }

    /// <summary>Reads the findings of one DUR review back from dur_audit.</summary>
    public class DurAuditLogLoader
    {
        /// <summary>The findings saved under the audit id (DrugInteractionProblemSaver writes the event type by name).</summary>
        public List<DurAuditLog> GetListByAuditID(string auditId)
        {
            List<DurAuditLog> list = new List<DurAuditLog>();
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            using (SmartDataTable table = new SmartDataTable("SELECT event_type, cause, override_text FROM dur_audit WHERE audit_id = @audit_id",
                client, new SmartParam("@audit_id", new Guid(auditId))))
            {
                for (int i = 0; i < table.Count; i++)
                {
                    SmartRow row = table[i];
                    list.Add(new DurAuditLog
                    {
                        EventTypeID = (int)Enum.Parse(typeof(DrugInteractionProblem.eProblemEventType), row["event_type"].GetString(), true),
                        CausativeAgent = row["cause"].GetString(),
                        OverrideText = row["override_text"].GetString()
                    });
                }
            }
            return list;
        }
    }
}
