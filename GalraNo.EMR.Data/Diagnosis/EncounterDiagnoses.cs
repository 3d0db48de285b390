using System;
using System.ComponentModel;
using GalraNo.Core;
using GalraNo.Data;

namespace GalraNo.EMR.Data.Diagnosis
{
    /// <summary>An encounter (patient_encounter) with the ICD-9 / ICD-10 rows the mapping screen edits for it.</summary>
    public class EncounterDiagnoses
    {
        /// <summary>The encounter's details, read at construction (empty values where the encounter is not found).</summary>
        public EncounterData m_encData;

        public EncounterDiagnoses(Guid encId)
        {
            EncId = encId;
            ICDItems = new BindingList<ICDItem>();
            m_encData = ReadEncounter(encId);
        }

        public Guid EncId { get; private set; }

        public BindingList<ICDItem> ICDItems { get; set; }

        private static EncounterData ReadEncounter(Guid encId)
        {
            EncounterData data = new EncounterData
            {
                EncId = encId.ToString(), RenderingProviderId = string.Empty, ReferProviderId = string.Empty,
                LocationId = string.Empty, Remarks = string.Empty
            };
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            using (SmartDataTable table = new SmartDataTable("SELECT enc_timestamp, enc_timestamp_tz, rendering_provider_id, refer_provider_id, "
                + "location_id, remarks FROM patient_encounter WHERE enc_id = @enc_id", client, new SmartParam("@enc_id", encId)))
            {
                if (table.Count == 0)
                    return data;
                SmartRow row = table[0];
                if (!row["enc_timestamp"].IsNull) data.EncTimestamp = row["enc_timestamp"].GetDateTime();
                data.EncTimestampTimeZone = row["enc_timestamp_tz"].GetInt32Safe();
                data.RenderingProviderId = row["rendering_provider_id"].GetString() ?? string.Empty;
                data.ReferProviderId = row["refer_provider_id"].GetString() ?? string.Empty;
                data.LocationId = row["location_id"].GetString() ?? string.Empty;
                data.Remarks = row["remarks"].GetString() ?? string.Empty;
            }
            return data;
        }
    }
}
