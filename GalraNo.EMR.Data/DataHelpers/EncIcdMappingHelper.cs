using System;
using System.Collections.Generic;
using GalraNo.Core;
using GalraNo.Data;

namespace GalraNo.EMR.Data.DataHelpers
{
    /// <summary>Reads and writes an encounter's ICD-9 / ICD-10 pairs (enc_icd_mapping).</summary>
    public class EncIcdMappingHelper
    {
        private const string C_SELECT = "SELECT uniq_id, enc_id, icd9_id, icd9_description, icd10_id, icd10_description, mapping_direction "
            + "FROM enc_icd_mapping WHERE enc_id = @enc_id";

        /// <summary>All pairs saved for the encounter.</summary>
        public List<EncIcdMapping> GetMapping(Guid encId)
        {
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            using (SmartDataTable table = new SmartDataTable(C_SELECT, client, new SmartParam("@enc_id", encId)))
            {
                return ReadRows(table);
            }
        }

        /// <summary>The pairs saved for one ICD-9 code of the encounter.</summary>
        public List<EncIcdMapping> GetMapping(Guid encId, string icd9Id)
        {
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            using (SmartDataTable table = new SmartDataTable(C_SELECT + " AND icd9_id = @icd9_id", client,
                new SmartParam("@enc_id", encId), new SmartParam("@icd9_id", icd9Id)))
            {
                return ReadRows(table);
            }
        }

        /// <summary>
        /// Deletes the row when its ObjectStatus is Deleted; otherwise updates the row of that UniqId
        /// or, where there is none, inserts the pair. Returns whether a row was written.
        /// </summary>
        public bool SaveMapping(EncIcdMapping mapping)
        {
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                if (mapping.ObjectStatus == StatusFlag.Deleted)
                {
                    client.ExecuteNonQuery("DELETE FROM enc_icd_mapping WHERE uniq_id = @uniq_id", new SmartParam("@uniq_id", mapping.UniqId));
                    return true;
                }
                int rows = 0;
                if (mapping.UniqId != Guid.Empty)
                {
                    rows = client.ExecuteNonQuery("UPDATE enc_icd_mapping SET icd9_id = @icd9_id, icd9_description = @icd9_description, "
                        + "icd10_id = @icd10_id, icd10_description = @icd10_description, mapping_direction = @mapping_direction, "
                        + "modified_by = @user_id, modify_timestamp = CURRENT_TIMESTAMP WHERE uniq_id = @uniq_id",
                        new SmartParam("@icd9_id", mapping.Icd9_Id), new SmartParam("@icd9_description", mapping.Icd9_Description ?? string.Empty),
                        new SmartParam("@icd10_id", mapping.Icd10_Id), new SmartParam("@icd10_description", mapping.Icd10_Description ?? string.Empty),
                        new SmartParam("@mapping_direction", mapping.MappingDirection), new SmartParam("@user_id", mapping.UserId),
                        new SmartParam("@uniq_id", mapping.UniqId));
                }
                if (rows == 0)
                {
                    if (mapping.UniqId == Guid.Empty)
                        mapping.UniqId = Guid.NewGuid();
                    rows = client.ExecuteNonQuery("INSERT INTO enc_icd_mapping (uniq_id, enc_id, icd9_id, icd9_description, icd10_id, icd10_description, "
                        + "mapping_direction, created_by, create_timestamp) VALUES (@uniq_id, @enc_id, @icd9_id, @icd9_description, @icd10_id, "
                        + "@icd10_description, @mapping_direction, @user_id, CURRENT_TIMESTAMP)",
                        new SmartParam("@uniq_id", mapping.UniqId), new SmartParam("@enc_id", mapping.EncId),
                        new SmartParam("@icd9_id", mapping.Icd9_Id), new SmartParam("@icd9_description", mapping.Icd9_Description ?? string.Empty),
                        new SmartParam("@icd10_id", mapping.Icd10_Id), new SmartParam("@icd10_description", mapping.Icd10_Description ?? string.Empty),
                        new SmartParam("@mapping_direction", mapping.MappingDirection), new SmartParam("@user_id", mapping.UserId));
                }
                return rows > 0;
            }
        }

        private static List<EncIcdMapping> ReadRows(SmartDataTable table)
        {
            List<EncIcdMapping> list = new List<EncIcdMapping>();
            for (int i = 0; i < table.Count; i++)
            {
                SmartRow row = table[i];
                list.Add(new EncIcdMapping
                {
                    UniqId = row["uniq_id"].GetSysGuid(),
                    EncId = row["enc_id"].GetSysGuid(),
                    Icd9_Id = row["icd9_id"].GetString(),
                    Icd9_Description = row["icd9_description"].GetString(),
                    Icd10_Id = row["icd10_id"].GetString(),
                    Icd10_Description = row["icd10_description"].GetString(),
                    MappingDirection = row["mapping_direction"].GetInt32Safe()
                });
            }
            return list;
        }
    }
}
