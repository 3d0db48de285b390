using System;
using System.Collections.Generic;
using GalraNo.Core;
using GalraNo.Data;

namespace GalraNo.EMR.Data.Diagnosis
{
    /// <summary>Shared SQL runner of the diagnosis data access classes.</summary>
    public abstract class DiagnosisDbBase : IDisposable
    {
        private DatabaseClient m_client;

        protected DatabaseClient Client
        {
            get { return m_client ?? (m_client = new DatabaseClient(InstanceMgr.ProcessInstance)); }
        }

        protected int Execute(string sql, params SmartParam[] parameters)
        {
            return Client.ExecuteNonQuery(sql, parameters);
        }

        protected string Scalar(string sql, params SmartParam[] parameters)
        {
            SmartValue v = Client.ExecuteSmartValue(sql, parameters);
            return v.IsNull ? string.Empty : v.ToString();
        }

        protected Dictionary<string, string> Pairs(string sql, params SmartParam[] parameters)
        {
            Dictionary<string, string> map = new Dictionary<string, string>();
            using (SmartDataTable table = new SmartDataTable(sql, Client, parameters))
                foreach (SmartRow row in table)
                    map[row[0].GetString()] = row[1].GetString();
            return map;
        }

        /// <summary>The patient's no-active-problems flag (patient_problem_flags) at the practice, or enterprise-wide ("0000").</summary>
        public bool GetNoActiveProblemsInPatient(string personId, string practiceId, bool isEnterpriseChart)
        {
            return Scalar("SELECT no_active_problems_ind FROM patient_problem_flags WHERE person_id = @person_id AND practice_id = @practice_id",
                new SmartParam("@person_id", new Guid(personId)), new SmartParam("@practice_id", isEnterpriseChart ? "0000" : practiceId)) == "Y";
        }

        public int SetNoActiveProblemsInPatient(string personId, string practiceId, string userId, string flag)
        {
            SmartParam[] p = { new SmartParam("@person_id", new Guid(personId)), new SmartParam("@practice_id", practiceId),
                new SmartParam("@flag", flag), new SmartParam("@user_id", int.Parse(userId)) };
            int n = Execute("UPDATE patient_problem_flags SET no_active_problems_ind = @flag, modified_by = @user_id WHERE person_id = @person_id AND practice_id = @practice_id", p);
            return n > 0 ? n : Execute("INSERT INTO patient_problem_flags (person_id, practice_id, no_active_problems_ind, modified_by) VALUES (@person_id, @practice_id, @flag, @user_id)", p);
        }

        public string GetPracticeName(string practiceId)
        {
            return Scalar("SELECT practice_name FROM practice WHERE practice_id = @practice_id", new SmartParam("@practice_id", practiceId));
        }

        public void Dispose()
        {
            if (m_client != null)
                m_client.Dispose();
            m_client = null;
        }
    }

    /// <summary>The patient's ICD diagnoses (patient_diagnosis) with their status and severity lists.</summary>
    public class DiagnosisDataAccess : DiagnosisDbBase, IDiagnosisDataAccess
    {
        private const string C_COLUMNS = "uniq_id, person_id, enterprise_id, practice_id, provider_id, location_id, enc_id, icd9cm_code_id, diagnosis_code_id, "
            + "diagnosis_code_lib_id, description, user_description, note, date_diagnosed, date_onset_sympt, date_resolved, chronic_ind, dx_priority, status_id, "
            + "severity_id, recorded_elsewhere_ind, recorded_elsewhere_source, ng_hcc_id, ng_rxhcc_id, created_by, create_timestamp, modified_by, modify_timestamp";

        private static SmartParam[] Params(IDiagnosisData d)
        {
            return new[]
            {
                new SmartParam("@uniq_id", d.Id), new SmartParam("@person_id", new Guid(d.PersonId)), new SmartParam("@enterprise_id", d.EnterpriseId),
                new SmartParam("@practice_id", d.PracticeId), new SmartParam("@provider_id", d.ProviderId), new SmartParam("@location_id", d.LocationId),
                new SmartParam("@enc_id", d.EncId), new SmartParam("@icd9cm_code_id", d.Icd9cmCodeId), new SmartParam("@diagnosis_code_id", d.DiagnosisCodeId),
                new SmartParam("@diagnosis_code_lib_id", d.DiagnosisCodeLibId), new SmartParam("@description", d.Description),
                new SmartParam("@user_description", d.UserDescription), new SmartParam("@note", d.Note), new SmartParam("@date_diagnosed", d.DateDiagnosed),
                new SmartParam("@date_onset_sympt", d.DateOnsetSympt), new SmartParam("@date_resolved", d.DateResolved),
                new SmartParam("@chronic_ind", d.ChronicIndicator), new SmartParam("@dx_priority", d.DxPriority), new SmartParam("@status_id", d.StatusId),
                new SmartParam("@severity_id", d.SeverityId), new SmartParam("@recorded_elsewhere_ind", d.RecordedElsewhereIndicator),
                new SmartParam("@recorded_elsewhere_source", d.RecordedElsewhereSource), new SmartParam("@ng_hcc_id", d.NgHccId),
                new SmartParam("@ng_rxhcc_id", d.NgRxHccId), new SmartParam("@user_id", d.ModifiedBy != 0 ? d.ModifiedBy : d.CreatedBy)
            };
        }

        public int AddDiagnosis(IDiagnosisData diagnosis)
        {
            if (diagnosis.Id == Guid.Empty)
                diagnosis.Id = Guid.NewGuid();
            return Execute("INSERT INTO patient_diagnosis (" + C_COLUMNS + ", delete_ind) VALUES (@uniq_id, @person_id, @enterprise_id, @practice_id, "
                + "@provider_id, @location_id, @enc_id, @icd9cm_code_id, @diagnosis_code_id, @diagnosis_code_lib_id, @description, @user_description, @note, "
                + "@date_diagnosed, @date_onset_sympt, @date_resolved, @chronic_ind, @dx_priority, @status_id, @severity_id, @recorded_elsewhere_ind, "
                + "@recorded_elsewhere_source, @ng_hcc_id, @ng_rxhcc_id, @user_id, CURRENT_TIMESTAMP, @user_id, CURRENT_TIMESTAMP, 'N')", Params(diagnosis));
        }

        public int DeletePatientDiagnosis(IDiagnosisData diagnosis)
        {
            return Execute("UPDATE patient_diagnosis SET delete_ind = 'Y', modified_by = @user_id, modify_timestamp = CURRENT_TIMESTAMP WHERE uniq_id = @uniq_id",
                new SmartParam("@user_id", diagnosis.ModifiedBy), new SmartParam("@uniq_id", diagnosis.Id));
        }

        public int UpdatePatientDiagnosis(IDiagnosisData diagnosis)
        {
            return Execute("UPDATE patient_diagnosis SET description = @description, user_description = @user_description, note = @note, "
                + "date_diagnosed = @date_diagnosed, date_onset_sympt = @date_onset_sympt, date_resolved = @date_resolved, chronic_ind = @chronic_ind, "
                + "dx_priority = @dx_priority, status_id = @status_id, severity_id = @severity_id, ng_hcc_id = @ng_hcc_id, ng_rxhcc_id = @ng_rxhcc_id, "
                + "modified_by = @user_id, modify_timestamp = CURRENT_TIMESTAMP WHERE uniq_id = @uniq_id AND person_id = @person_id", Params(diagnosis));
        }

        public void GetDiagnosisDetails(ref IDiagnosisData data)
        {
            using (SmartDataTable table = new SmartDataTable("SELECT " + C_COLUMNS + " FROM patient_diagnosis WHERE uniq_id = @uniq_id", Client,
                new SmartParam("@uniq_id", data.Id)))
            {
                if (table.Count > 0)
                    Fill(data, table[0]);
            }
        }

        public List<IDiagnosisData> LoadPatientDiagnoses(string personId, string enterpriseId, bool enterpriseChart, string practiceId)
        {
            List<IDiagnosisData> list = new List<IDiagnosisData>();
            using (SmartDataTable table = new SmartDataTable("SELECT " + C_COLUMNS + " FROM patient_diagnosis WHERE person_id = @person_id "
                + "AND enterprise_id = @enterprise_id AND (@enterprise_chart = 'Y' OR practice_id = @practice_id) AND delete_ind = 'N' ORDER BY dx_priority",
                Client, new SmartParam("@person_id", new Guid(personId)), new SmartParam("@enterprise_id", enterpriseId),
                new SmartParam("@enterprise_chart", enterpriseChart ? "Y" : "N"), new SmartParam("@practice_id", practiceId)))
            {
                foreach (SmartRow row in table)
                {
                    DiagnosisData d = new DiagnosisData();
                    Fill(d, row);
                    list.Add(d);
                }
            }
            return list;
        }

        private static void Fill(IDiagnosisData d, SmartRow row)
        {
            d.Id = row["uniq_id"].GetSysGuid();
            d.PersonId = row["person_id"].GetString();
            d.EnterpriseId = row["enterprise_id"].GetString();
            d.PracticeId = row["practice_id"].GetString();
            d.ProviderId = row["provider_id"].IsNull ? Guid.Empty : row["provider_id"].GetSysGuid();
            d.LocationId = row["location_id"].IsNull ? Guid.Empty : row["location_id"].GetSysGuid();
            d.EncId = row["enc_id"].GetString();
            d.Icd9cmCodeId = row["icd9cm_code_id"].GetString();
            d.DiagnosisCodeId = row["diagnosis_code_id"].GetString();
            d.DiagnosisCodeLibId = row["diagnosis_code_lib_id"].GetSysGuidSafe();
            d.Description = row["description"].GetString();
            d.UserDescription = row["user_description"].GetString();
            d.Note = row["note"].GetString();
            d.DateDiagnosed = row["date_diagnosed"].GetString();
            d.DateOnsetSympt = row["date_onset_sympt"].GetString();
            d.DateResolved = row["date_resolved"].GetString();
            d.ChronicIndicator = row["chronic_ind"].GetString();
            d.DxPriority = row["dx_priority"].GetInt32Safe();
            d.StatusId = row["status_id"].GetSysGuidSafe();
            d.SeverityId = row["severity_id"].GetSysGuidSafe();
            d.RecordedElsewhereIndicator = row["recorded_elsewhere_ind"].GetString();
            d.RecordedElsewhereSource = row["recorded_elsewhere_source"].GetString();
            d.NgHccId = row["ng_hcc_id"].GetString();
            d.NgRxHccId = row["ng_rxhcc_id"].GetString();
            d.CreatedBy = row["created_by"].GetInt32Safe();
            d.ModifiedBy = row["modified_by"].GetInt32Safe();
        }

        public Dictionary<string, string> GetDiagnosisStatuses()
        {
            return Pairs("SELECT status_id, description FROM diagnosis_status_mstr ORDER BY status_id");
        }

        public Dictionary<string, string> GetDiagnosisSeverities()
        {
            return Pairs("SELECT severity_id, description FROM diagnosis_severity_mstr ORDER BY severity_id");
        }

        public string GetStatusById(string id)
        {
            return Scalar("SELECT description FROM diagnosis_status_mstr WHERE status_id = @id", new SmartParam("@id", id));
        }

        public string GetSeverityById(string id)
        {
            return Scalar("SELECT description FROM diagnosis_severity_mstr WHERE severity_id = @id", new SmartParam("@id", id));
        }

        /// <summary>The HCC (hcc_type 'HCC') or RxHCC ('RXHCC') category of the ICD code valid on that date (icd_hcc_xref).</summary>
        public string GetNgHccId(string icdCode, DateTime encounterDate)
        {
            return Hcc("HCC", icdCode, encounterDate);
        }

        public string GetNgRxHccId(string icdCode, DateTime encounterDate)
        {
            return Hcc("RXHCC", icdCode, encounterDate);
        }

        private string Hcc(string type, string icdCode, DateTime date)
        {
            return Scalar("SELECT hcc_id FROM icd_hcc_xref WHERE hcc_type = @hcc_type AND icd_code = @icd_code AND effective_date <= @date "
                + "AND (expiration_date IS NULL OR expiration_date >= @date2)", new SmartParam("@hcc_type", type), new SmartParam("@icd_code", icdCode),
                new SmartParam("@date", date), new SmartParam("@date2", date));
        }
    }
}
