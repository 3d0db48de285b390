using System;
using System.Collections.Generic;
using GalraNo.Core;
using GalraNo.Data;

namespace GalraNo.EMR.Data.Medication
{
    /// <summary>Drug database look-ups of the EHR screens (part 201): medication names and their drugs, NDC brand names, allergens.</summary>
    public partial class MedicationDbHelper
    {
        /// <summary>Whether the drug database holds ICD-10 contraindications.</summary>
        public static bool DbSupportsICD10()
        {
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            using (SmartDataTable table = new SmartDataTable("SELECT COUNT(*) AS n FROM drug_contraindication WHERE code_system = @code_system", client,
                new SmartParam("@code_system", "ICD10")))
            {
                return table.Count > 0 && table[0]["n"].GetInt32Safe() > 0;
            }
        }

        /// <summary>The drug's name as it is prescribed: the generic name where the generic is selected or substituted, else the brand name.</summary>
        public string SetDrugName(MedicationData med, bool substituteGenericForBrand)
        {
            bool generic = substituteGenericForBrand || (med.PrescribeData != null && med.PrescribeData.SelectedGenericInd);
            string name = generic ? med.GenericName : med.BrandName;
            return string.IsNullOrEmpty(name) ? (med.BrandName ?? med.GenericName) : name;
        }

        /// <summary>Medication names (id, name) starting with the text.</summary>
        public Dictionary<int, string> SearchFDB_MedicationNames(string searchText)
        {
            Dictionary<int, string> names = new Dictionary<int, string>();
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            using (SmartDataTable table = new SmartDataTable("SELECT DISTINCT med_name_id, med_name FROM med_name_drug WHERE UPPER(med_name) LIKE @name ORDER BY med_name",
                client, new SmartParam("@name", (searchText ?? string.Empty).Trim().ToUpper() + "%")))
            {
                foreach (SmartRow row in table)
                {
                    int id = row["med_name_id"].GetInt32();
                    if (!names.ContainsKey(id))
                        names.Add(id, row["med_name"].GetString());
                }
            }
            return names;
        }

        /// <summary>The clinical formulations (gcn_seqno) of the medication names.</summary>
        public IList<int> GetGcnSeqfromMedNameIds(List<int> medNameIdList)
        {
            return MedNameDrugs("gcn_seqno", medNameIdList);
        }

        /// <summary>The ingredient lists (hicl_seqno) of the medication names.</summary>
        public IList<int> GetHiclSeqfromMedNameIds(List<int> medNameIdList)
        {
            return MedNameDrugs("hicl_seqno", medNameIdList);
        }

        /// <summary>The ingredient list of the clinical formulation; 0 when it is unknown.</summary>
        public int GetHiclSeqnoFromGcnSeq(int gcnSeqNo)
        {
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            using (SmartDataTable table = new SmartDataTable("SELECT hicl_seqno FROM drug_mstr WHERE gcn_seqno = @gcn_seqno", client, new SmartParam("@gcn_seqno", gcnSeqNo)))
            {
                return table.Count > 0 ? table[0]["hicl_seqno"].GetInt32Safe() : 0;
            }
        }

        /// <summary>The description of the NDC (erx_medication_mstr); empty when it is unknown.</summary>
        public string GetBrandNameFromNdcId(string ndcId)
        {
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            using (SmartDataTable table = new SmartDataTable("SELECT description FROM erx_medication_mstr WHERE ndc_id = @ndc_id", client, new SmartParam("@ndc_id", ndcId)))
            {
                return table.Count > 0 ? table[0]["description"].GetString() : string.Empty;
            }
        }

        /// <summary>The allergen's description in the pick list; empty when it is unknown.</summary>
        public string GetAllergyDescription(string allergyId, int allergyTypeId)
        {
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            using (SmartDataTable table = new SmartDataTable("SELECT description FROM drug_allergy_picklist WHERE allergy_id = @allergy_id AND allergy_type_id = @allergy_type_id",
                client, new SmartParam("@allergy_id", allergyId), new SmartParam("@allergy_type_id", allergyTypeId)))
            {
                return table.Count > 0 ? table[0]["description"].GetString() : string.Empty;
            }
        }

        /// <summary>Records that the prescription was sent to the pharmacy (med_sent_audit).</summary>
        public void AuditSentMedication(MedicationData med, string pharmacyId, string pharmacyName, string durValue, string responseHeaderId, string userId)
        {
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                client.ExecuteNonQuery("INSERT INTO med_sent_audit (medication_id, person_id, pharmacy_id, pharmacy_name, dur_value, response_header_id, "
                    + "created_by, create_timestamp) VALUES (@medication_id, @person_id, @pharmacy_id, @pharmacy_name, @dur_value, @response_header_id, "
                    + "@created_by, CURRENT_TIMESTAMP)",
                    new SmartParam("@medication_id", med.Id.ToString()), new SmartParam("@person_id", med.PersonId ?? string.Empty),
                    new SmartParam("@pharmacy_id", pharmacyId ?? string.Empty), new SmartParam("@pharmacy_name", pharmacyName ?? string.Empty),
                    new SmartParam("@dur_value", durValue ?? string.Empty), new SmartParam("@response_header_id", responseHeaderId ?? string.Empty),
                    new SmartParam("@created_by", userId ?? string.Empty));
            }
        }

        private static IList<int> MedNameDrugs(string column, List<int> medNameIdList)
        {
            List<int> list = new List<int>();
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                foreach (int medNameId in medNameIdList)
                {
                    using (SmartDataTable table = new SmartDataTable("SELECT DISTINCT " + column + " AS seqno FROM med_name_drug WHERE med_name_id = @med_name_id",
                        client, new SmartParam("@med_name_id", medNameId)))
                    {
                        foreach (SmartRow row in table)
                        {
                            int value = row["seqno"].GetInt32Safe();
                            if (!list.Contains(value))
                                list.Add(value);
                        }
                    }
                }
            }
            return list;
        }
    }
}
