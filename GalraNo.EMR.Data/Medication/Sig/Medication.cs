using GalraNo.Core;
using GalraNo.Data;

namespace GalraNo.EMR.Data.Medication.Sig
{
    /// <summary>A drug product as the drug tables describe it (by NDC).</summary>
    public class Medication : MappableObject
    {
        public string NDC_ID { get; set; }
        public string MedID { get; set; }
        public string BrandName { get; set; }
        public string GenericName { get; set; }
        public int HICL_SeqNo { get; set; }
        public int GCN_SeqNo { get; set; }
        /// <summary>The federal DEA schedule (0: not scheduled).</summary>
        public int DEA_ID { get; set; }
    }

    /// <summary>Reads drug products.</summary>
    public class MedicationLoader
    {
        /// <summary>The product of that NDC, or null.</summary>
        public Medication GetByNDC_ID(string ndcId)
        {
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            using (SmartDataTable table = new SmartDataTable("SELECT ndc_id, medid, brand_name, generic_name, hicl_seqno, gcn_seqno, dea_id FROM drug_mstr WHERE ndc_id = @ndc_id",
                client, new SmartParam("@ndc_id", ndcId ?? string.Empty)))
            {
                if (table.Count == 0)
                    return null;
                SmartRow r = table[0];
                return new Medication
                {
                    NDC_ID = r["ndc_id"].GetString(), MedID = r["medid"].GetString(), BrandName = r["brand_name"].GetString(),
                    GenericName = r["generic_name"].GetString(), HICL_SeqNo = r["hicl_seqno"].GetInt32Safe(), GCN_SeqNo = r["gcn_seqno"].GetInt32Safe(),
                    DEA_ID = r["dea_id"].GetInt32Safe()
                };
            }
        }
    }
}
