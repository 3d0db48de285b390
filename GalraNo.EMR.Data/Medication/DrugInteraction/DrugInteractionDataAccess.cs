using System;
using System.Collections.Generic;
using GalraNo.Core;
using GalraNo.Data;
using GalraNo.EMR.Data.Medication.Preference;

namespace GalraNo.EMR.Data.Medication.DrugInteraction
{
    /// <summary>Drug-utilisation review look-ups and the DUR audit.</summary>
    public interface IDrugInteractionDataAccess
    {
        IEnumerable<Contraindication> GetByDiagnosisCode(Guid personId, string icd9cmCodeId, string enterpriseId);
        IEnumerable<Contraindication> GetBySnomedCode(Guid personId, string conceptId, string enterpriseId);
        void AddDiagnosisDURAudit(IEnumerable<Contraindication> contraindications, int userId);
        List<PairedSimpleDBValue> GetHicRoot(int hiclSeqNo);
        List<DAM> GetAllergenGroupCrossSensitivity(AllergyData allergy);
        bool IsDURAlertSuppressed(int alertType, string hiclSeqNo, string alertKey, string severityLevel, string allergyOrIntolerance,
            DrugInteractionPreference prefs, string enterpriseId, string practiceId, string personId, int userId);
    }

    /// <summary>DUR look-ups over the drug tables (drug_contraindication, drug_hic, drug_allergy_mstr) and the patient's medications.</summary>
    public class DrugInteractionDataAccess : IDrugInteractionDataAccess
    {
        private const string C_CONTRAINDICATION_SELECT =
            "SELECT pm.medication_name, pm.brand_name, pm.generic_name, pm.generic_ind, pm.practice_id, pm.stop_date, pm.uniq_id, "
            + "dc.severity_level, dc.nav_code, dc.description, dc.condition_code "
            + "FROM patient_medication pm JOIN drug_contraindication dc ON dc.hicl_seqno = pm.hicl_seqno "
            + "WHERE pm.person_id = @person_id AND pm.enterprise_id = @enterprise_id AND dc.code_system = @code_system AND dc.condition_code = @code";

        /// <summary>The patient's medications that the ICD diagnosis contraindicates.</summary>
        public IEnumerable<Contraindication> GetByDiagnosisCode(Guid personId, string icd9cmCodeId, string enterpriseId)
        {
            return GetContraindications(personId, "ICD", icd9cmCodeId, enterpriseId);
        }

        /// <summary>The patient's medications that the SNOMED concept contraindicates.</summary>
        public IEnumerable<Contraindication> GetBySnomedCode(Guid personId, string conceptId, string enterpriseId)
        {
            return GetContraindications(personId, "SNOMED", conceptId, enterpriseId);
        }

        private List<Contraindication> GetContraindications(Guid personId, string codeSystem, string code, string enterpriseId)
        {
            List<Contraindication> list = new List<Contraindication>();
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            using (SmartDataTable table = new SmartDataTable(C_CONTRAINDICATION_SELECT, client,
                new SmartParam("@person_id", personId), new SmartParam("@enterprise_id", enterpriseId),
                new SmartParam("@code_system", codeSystem), new SmartParam("@code", code)))
            {
                foreach (SmartRow row in table)
                {
                    list.Add(new Contraindication
                    {
                        MedicationName = row["medication_name"].GetString(),
                        BrandName = row["brand_name"].GetString(),
                        GenericName = row["generic_name"].GetString(),
                        SelectedGeneric = row["generic_ind"].GetString() == "Y",
                        PracticeID = row["practice_id"].GetString(),
                        EndDate = row["stop_date"].IsNull ? DateTime.MinValue : row["stop_date"].GetDateTime(),
                        MedicationId = row["uniq_id"].GetString(),
                        SeverityLevel = row["severity_level"].GetInt32(),
                        NavCode = row["nav_code"].GetInt32(),
                        Description = row["description"].GetString(),
                        SearchICD9M = row["condition_code"].GetString()
                    });
                }
            }
            return list;
        }

        /// <summary>Writes the findings to the DUR audit under a new audit id (see DrugInteractionProblemSaver).</summary>
        public bool SaveInteractions(List<DrugInteractionProblem> problems, ref string auditId, ref int auditMask)
        {
            return new DrugInteractionProblemSaver().Save(problems, ref auditId, ref auditMask);
        }

        /// <summary>One dur_audit row a contraindication found.</summary>
        public void AddDiagnosisDURAudit(IEnumerable<Contraindication> contraindications, int userId)
        {
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                foreach (Contraindication c in contraindications)
                {
                    client.ExecuteNonQuery("INSERT INTO dur_audit (warning_type, cause, cause_text, severity_level, practice_id, created_by, create_timestamp) "
                        + "VALUES ('DAC', @cause, @cause_text, @severity_level, @practice_id, @created_by, CURRENT_TIMESTAMP)",
                        new SmartParam("@cause", c.SearchICD9M), new SmartParam("@cause_text", c.MedicationName),
                        new SmartParam("@severity_level", c.SeverityLevel), new SmartParam("@practice_id", c.PracticeID),
                        new SmartParam("@created_by", userId));
                }
            }
        }

        /// <summary>The ingredients (HIC) of the medication with their root ingredient; null when the drug has no ingredient list.</summary>
        public List<PairedSimpleDBValue> GetHicRoot(int hiclSeqNo)
        {
            List<PairedSimpleDBValue> list = new List<PairedSimpleDBValue>();
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            using (SmartDataTable table = new SmartDataTable("SELECT hic_seqn, root_hic_seqn FROM drug_hic WHERE hicl_seqno = @hicl_seqno",
                client, new SmartParam("@hicl_seqno", hiclSeqNo)))
            {
                foreach (SmartRow row in table)
                    list.Add(new PairedSimpleDBValue(row["hic_seqn"].GetString(), row["root_hic_seqn"].GetString()));
            }
            return list.Count == 0 ? null : list;
        }

        /// <summary>The allergen entry of a non-medication allergy with its allergen group and cross-sensitivity group.</summary>
        public List<DAM> GetAllergenGroupCrossSensitivity(AllergyData allergy)
        {
            List<DAM> list = new List<DAM>();
            int damId;
            if (allergy == null || !int.TryParse(allergy.AllergyId, out damId))
                return list;
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            using (SmartDataTable table = new SmartDataTable(
                "SELECT dam_id, allergy_group, cross_sensitivity FROM drug_allergy_mstr WHERE dam_id = @dam_id",
                client, new SmartParam("@dam_id", damId)))
            {
                foreach (SmartRow row in table)
                {
                    list.Add(new DAM
                    {
                        DAM_ID = row["dam_id"].GetInt32(),
                        AllergyGroup = row["allergy_group"].GetInt32(),
                        CrossSensitivity = row["cross_sensitivity"].GetInt32(),
                        Description = allergy.Description,
                        RxnDescription = allergy.RxnDesc,
                        IntoleranceInd = allergy.IntoleranceInd,
                        PracticeID = allergy.PracticeId
                    });
                }
            }
            return list;
        }

        /// <summary>Whether the practice suppressed this alert (dur_alert_suppress) for the drug and key at that level.</summary>
        public bool IsDURAlertSuppressed(int alertType, string hiclSeqNo, string alertKey, string severityLevel, string allergyOrIntolerance,
            DrugInteractionPreference prefs, string enterpriseId, string practiceId, string personId, int userId)
        {
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            using (SmartDataTable table = new SmartDataTable(
                "SELECT 1 FROM dur_alert_suppress WHERE enterprise_id = @enterprise_id AND practice_id = @practice_id AND alert_type = @alert_type "
                + "AND hicl_seqno = @hicl_seqno AND alert_key = @alert_key AND severity_level = @severity_level AND alert_ind = @alert_ind",
                client, new SmartParam("@enterprise_id", enterpriseId), new SmartParam("@practice_id", practiceId),
                new SmartParam("@alert_type", alertType), new SmartParam("@hicl_seqno", hiclSeqNo), new SmartParam("@alert_key", alertKey),
                new SmartParam("@severity_level", severityLevel), new SmartParam("@alert_ind", allergyOrIntolerance)))
            {
                return table.Count > 0;
            }
        }
    }
}
