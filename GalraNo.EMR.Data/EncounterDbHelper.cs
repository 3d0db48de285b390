using System;
using GalraNo.Core;
using GalraNo.Data;

namespace GalraNo.EMR.Data
{
    /// <summary>An encounter's id and whether it is locked (patient_encounter).</summary>
    public partial class EncounterData
    {
        public string EncId { get; set; }
        public bool Lock { get; set; }
        public string EncNbr { get; set; }
    }

    /// <summary>Encounter look-ups.</summary>
    public partial class EncounterDbHelper
    {
        /// <summary>The encounter of that id, or null.</summary>
        public EncounterData GetEncounterBasicInfo(string encId)
        {
            Guid id;
            if (!Guid.TryParse(encId, out id))
                return null;
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            using (SmartDataTable table = new SmartDataTable("SELECT enc_id, lock_ind, enc_nbr FROM patient_encounter WHERE enc_id = @enc_id",
                client, new SmartParam("@enc_id", id)))
            {
                if (table.Count == 0)
                    return null;
                return new EncounterData { EncId = table[0]["enc_id"].GetString(), Lock = table[0]["lock_ind"].GetString() == "Y", EncNbr = table[0]["enc_nbr"].GetString() };
            }
        }
    }
}
