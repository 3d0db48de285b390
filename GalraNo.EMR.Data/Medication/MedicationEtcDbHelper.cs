using System.Collections.Generic;
using GalraNo.Core;
using GalraNo.Data;

namespace GalraNo.EMR.Data.Medication
{
    /// <summary>Drug classes (med_etc: each class with its parent and its level in the class tree).</summary>
    public class MedicationEtcDbHelper : IMedicationEtcDbHelper
    {
        private static readonly MedicationEtcDbHelper s_instance = new MedicationEtcDbHelper();
        public static MedicationEtcDbHelper Instance { get { return s_instance; } }

        /// <summary>The level-2 classes whose name contains the text.</summary>
        public List<MedicationETCData> GetLevel2ETCsByName(string name)
        {
            List<MedicationETCData> list = new List<MedicationETCData>();
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            using (SmartDataTable table = new SmartDataTable(
                "SELECT etc_id, etc_name FROM med_etc WHERE etc_level = 2 AND UPPER(etc_name) LIKE @etc_name ORDER BY etc_name",
                client, new SmartParam("@etc_name", "%" + (name ?? string.Empty).ToUpperInvariant() + "%")))
            {
                for (int i = 0; i < table.Count; i++)
                    list.Add(new MedicationETCData(table[i]["etc_id"].GetInt32Safe(), table[i]["etc_name"].GetString()));
            }
            return list;
        }

        /// <summary>The level-2 class above (or at) the class, or null where it has none.</summary>
        public IMedicationETCData GetLevel2EtcForEtcId(int etcId)
        {
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                int id = etcId;
                // Walks up the parents; the class tree is shallow, the bound only stops a loop in bad data.
                for (int depth = 0; depth < 32; depth++)
                {
                    using (SmartDataTable table = new SmartDataTable("SELECT etc_id, etc_name, parent_etc_id, etc_level FROM med_etc WHERE etc_id = @etc_id",
                        client, new SmartParam("@etc_id", id)))
                    {
                        if (table.Count == 0)
                            return null;
                        SmartRow row = table[0];
                        int level = row["etc_level"].GetInt32Safe();
                        if (level == 2)
                            return new MedicationETCData(row["etc_id"].GetInt32Safe(), row["etc_name"].GetString());
                        if (level < 2 || row["parent_etc_id"].IsNull)
                            return null;
                        id = row["parent_etc_id"].GetInt32Safe();
                    }
                }
            }
            return null;
        }
    }
}
