using System;
using GalraNo.Core;
using GalraNo.Data;

namespace GalraNo.EMR.Data.Medication
{
    /// <summary>One of the patient's allergies (patient_allergy).</summary>
    public class AllergyData
    {
        public Guid Id { get; set; }
        public string EncId { get; set; }
        public string PracticeId { get; set; }
        public string LocationId { get; set; }
        public string ProviderId { get; set; }
        /// <summary>The allergen: drug ingredient (type 1 medication) or allergen entry id.</summary>
        public string AllergyId { get; set; }
        public string AllergyType { get; set; }
        public int AllergyTypeId { get; set; }
        public string Description { get; set; }
        public string DateOnset { get; set; }
        public string DateResolved { get; set; }
        public string AllergyComment { get; set; }
        public string RxnDesc { get; set; }
        public bool IntoleranceInd { get; set; }
        public int? SeverityCode { get; set; }
        public bool RecordedElseInd { get; set; }
        public string RecordedElseSource { get; set; }
        public Guid AuditId { get; set; }
    }

    /// <summary>Reads and writes the patient's allergies (patient_allergy) and the no-known-allergies flag.</summary>
    public class AllergyDbHelper
    {
        private const string C_NKA_ALLERGY_ID = "NKA";

        public AllergyData GetPatientAllergyDetail(string patientId, string patientAllergyId)
        {
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            using (SmartDataTable table = new SmartDataTable(
                "SELECT uniq_id, enc_id, practice_id, location_id, provider_id, allergy_id, allergy_type, allergy_type_id, description, date_onset, "
                + "date_resolved, allergy_comment, rxn_desc, intolerance_ind, severity, recorded_else_ind, recorded_else_source, audit_id "
                + "FROM patient_allergy WHERE person_id = @person_id AND uniq_id = @uniq_id AND delete_ind = 'N'",
                client, new SmartParam("@person_id", new Guid(patientId)), new SmartParam("@uniq_id", new Guid(patientAllergyId))))
            {
                if (table.Count == 0)
                    return null;
                SmartRow row = table[0];
                return new AllergyData
                {
                    Id = row["uniq_id"].GetSysGuid(),
                    EncId = row["enc_id"].GetString(),
                    PracticeId = row["practice_id"].GetString(),
                    LocationId = row["location_id"].GetString(),
                    ProviderId = row["provider_id"].GetString(),
                    AllergyId = row["allergy_id"].GetString(),
                    AllergyType = row["allergy_type"].GetString(),
                    AllergyTypeId = row["allergy_type_id"].GetInt32Safe(),
                    Description = row["description"].GetString(),
                    DateOnset = row["date_onset"].GetString(),
                    DateResolved = row["date_resolved"].GetString(),
                    AllergyComment = row["allergy_comment"].GetString(),
                    RxnDesc = row["rxn_desc"].GetString(),
                    IntoleranceInd = row["intolerance_ind"].GetString() == "Y",
                    SeverityCode = row["severity"].GetNullableInt32(),
                    RecordedElseInd = row["recorded_else_ind"].GetString() == "Y",
                    RecordedElseSource = row["recorded_else_source"].GetString(),
                    AuditId = row["audit_id"].IsNull ? Guid.Empty : row["audit_id"].GetSysGuid()
                };
            }
        }

        public Guid AddAllergy(AllergyData item, int? severityCode, string allergyId, Guid encounterId, string enterpriseId, string practiceId,
            string patientId, string providerId, string locationId, string userId)
        {
            Guid id = Guid.NewGuid();
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                client.ExecuteNonQuery("INSERT INTO patient_allergy (uniq_id, person_id, enterprise_id, practice_id, enc_id, provider_id, location_id, "
                    + "allergy_id, allergy_type, allergy_type_id, description, date_onset, allergy_comment, rxn_desc, intolerance_ind, severity, "
                    + "recorded_else_ind, recorded_else_source, delete_ind, created_by, create_timestamp) VALUES (@uniq_id, @person_id, @enterprise_id, "
                    + "@practice_id, @enc_id, @provider_id, @location_id, @allergy_id, @allergy_type, @allergy_type_id, @description, @date_onset, "
                    + "@allergy_comment, @rxn_desc, @intolerance_ind, @severity, @recorded_else_ind, @recorded_else_source, 'N', @created_by, CURRENT_TIMESTAMP)",
                    new SmartParam("@uniq_id", id), new SmartParam("@person_id", new Guid(patientId)), new SmartParam("@enterprise_id", enterpriseId),
                    new SmartParam("@practice_id", practiceId), new SmartParam("@enc_id", encounterId), new SmartParam("@provider_id", providerId),
                    new SmartParam("@location_id", locationId), new SmartParam("@allergy_id", allergyId), new SmartParam("@allergy_type", item.AllergyType),
                    new SmartParam("@allergy_type_id", item.AllergyTypeId), new SmartParam("@description", item.Description),
                    new SmartParam("@date_onset", item.DateOnset), new SmartParam("@allergy_comment", item.AllergyComment),
                    new SmartParam("@rxn_desc", item.RxnDesc), new SmartParam("@intolerance_ind", item.IntoleranceInd ? "Y" : "N"),
                    new SmartParam("@severity", severityCode), new SmartParam("@recorded_else_ind", item.RecordedElseInd ? "Y" : "N"),
                    new SmartParam("@recorded_else_source", item.RecordedElseSource), new SmartParam("@created_by", int.Parse(userId)));
            }
            item.Id = id;
            return id;
        }

        public void AddAllergyComment(Guid patientAllergyId, string comment, string userId)
        {
            Execute("UPDATE patient_allergy SET allergy_comment = @comment, modified_by = @user_id, modify_timestamp = CURRENT_TIMESTAMP WHERE uniq_id = @uniq_id",
                new SmartParam("@comment", comment), new SmartParam("@user_id", int.Parse(userId)), new SmartParam("@uniq_id", patientAllergyId));
        }

        /// <summary>The id of the patient's unresolved "no known allergies" entry, or Guid.Empty.</summary>
        public Guid GetPatientNKA(string patientId, string enterpriseId)
        {
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                SmartValue v = client.ExecuteSmartValue("SELECT uniq_id FROM patient_allergy WHERE person_id = @person_id AND enterprise_id = @enterprise_id "
                    + "AND allergy_id = @nka AND delete_ind = 'N' AND date_resolved IS NULL",
                    new SmartParam("@person_id", new Guid(patientId)), new SmartParam("@enterprise_id", enterpriseId), new SmartParam("@nka", C_NKA_ALLERGY_ID));
                return v.IsNull ? Guid.Empty : v.GetSysGuid();
            }
        }

        /// <summary>Sets the patient's no-unresolved-allergies flag (patient_allergy_flags) at the practice, or enterprise-wide for an enterprise chart.</summary>
        public void SetNoUnresAllergiesInPatient(string practiceId, string patientId, bool isEnterpriseChart, string ind, string enterpriseId)
        {
            string practice = isEnterpriseChart ? "0000" : practiceId;
            SmartParam[] p = { new SmartParam("@enterprise_id", enterpriseId), new SmartParam("@practice_id", practice),
                new SmartParam("@person_id", new Guid(patientId)), new SmartParam("@ind", ind) };
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                if (client.ExecuteNonQuery("UPDATE patient_allergy_flags SET no_unres_allergies_ind = @ind WHERE enterprise_id = @enterprise_id "
                    + "AND practice_id = @practice_id AND person_id = @person_id", p) == 0)
                    client.ExecuteNonQuery("INSERT INTO patient_allergy_flags (enterprise_id, practice_id, person_id, no_unres_allergies_ind) "
                        + "VALUES (@enterprise_id, @practice_id, @person_id, @ind)", p);
            }
        }

        public void SetAllergyAsReviewed(Guid auditId, Guid allergyId, string userId)
        {
            Execute("UPDATE patient_allergy SET audit_id = @audit_id, reviewed_by = @user_id, reviewed_timestamp = CURRENT_TIMESTAMP WHERE uniq_id = @uniq_id",
                new SmartParam("@audit_id", auditId), new SmartParam("@user_id", int.Parse(userId)), new SmartParam("@uniq_id", allergyId));
        }

        public void ResolveAllergy(string patientAllergyId, DateTime resolveDate, string userId)
        {
            Execute("UPDATE patient_allergy SET date_resolved = @date_resolved, modified_by = @user_id, modify_timestamp = CURRENT_TIMESTAMP WHERE uniq_id = @uniq_id",
                new SmartParam("@date_resolved", resolveDate.ToString("yyyyMMdd")), new SmartParam("@user_id", int.Parse(userId)),
                new SmartParam("@uniq_id", new Guid(patientAllergyId)));
        }

        public void DeleteAllergy(string patientAllergyId)
        {
            Execute("UPDATE patient_allergy SET delete_ind = 'Y' WHERE uniq_id = @uniq_id", new SmartParam("@uniq_id", new Guid(patientAllergyId)));
        }

        private static void Execute(string sql, params SmartParam[] parameters)
        {
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
                client.ExecuteNonQuery(sql, parameters);
        }
    }
}
