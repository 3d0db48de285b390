using System;
using System.Collections.Generic;
using GalraNo.Core;
using GalraNo.Data;

namespace GalraNo.EMR.Data.Diagnosis
{
    public partial interface IDiagnosisData
    {
        /// <summary>The code's system: "09" ICD-9, "10" ICD-10.</summary>
        string CodeSystem { get; set; }
    }

    public partial class DiagnosisData
    {
        public string CodeSystem { get; set; }
    }

    /// <summary>Look-ups of diagnosis codes (icd_code_mstr) and of an encounter's diagnoses (patient_diagnosis).</summary>
    public class DiagnosisDbHelper
    {
        /// <summary>The code's description and code system; null when the code is not in the code master.</summary>
        public IDiagnosisData GetDiagnosisDetailByDxCodeId(string dxCodeId)
        {
            if (string.IsNullOrEmpty(dxCodeId))
                return null;
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            using (SmartDataTable table = new SmartDataTable("SELECT icd_code, diagnosis_code_lib_id, description, code_system FROM icd_code_mstr "
                + "WHERE icd_code = @icd_code ORDER BY diagnosis_code_lib_id", client, new SmartParam("@icd_code", dxCodeId.Trim())))
            {
                if (table.Count == 0)
                    return null;
                SmartRow row = table[0];
                return new DiagnosisData
                {
                    Icd9cmCodeId = row["icd_code"].GetString(),
                    DiagnosisCodeId = row["icd_code"].GetString(),
                    DiagnosisCodeLibId = row["diagnosis_code_lib_id"].GetSysGuidSafe(),
                    Description = row["description"].GetString(),
                    CodeSystem = row["code_system"].GetString()
                };
            }
        }

        /// <summary>The diagnoses recorded in the encounter (in the practice unless the chart is the enterprise's), by priority.</summary>
        public List<IDiagnosisData> GetEncounterPatientDiagnoses(string practiceId, Guid encId, bool isEnterpriseChart)
        {
            List<IDiagnosisData> list = new List<IDiagnosisData>();
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            using (SmartDataTable table = new SmartDataTable("SELECT uniq_id, person_id, enterprise_id, practice_id, enc_id, icd9cm_code_id, diagnosis_code_id, "
                + "description FROM patient_diagnosis WHERE upper(enc_id) = @enc_id AND (@enterprise_chart = 'Y' OR practice_id = @practice_id) "
                + "AND COALESCE(delete_ind, 'N') = 'N' ORDER BY dx_priority", client,
                new SmartParam("@enc_id", encId.ToString().ToUpper()), new SmartParam("@enterprise_chart", isEnterpriseChart ? "Y" : "N"),
                new SmartParam("@practice_id", practiceId)))
            {
                foreach (SmartRow row in table)
                {
                    list.Add(new DiagnosisData
                    {
                        Id = row["uniq_id"].GetSysGuid(),
                        PersonId = row["person_id"].GetString(),
                        EnterpriseId = row["enterprise_id"].GetString(),
                        PracticeId = row["practice_id"].GetString(),
                        EncId = row["enc_id"].GetString(),
                        Icd9cmCodeId = row["icd9cm_code_id"].GetString(),
                        DiagnosisCodeId = row["diagnosis_code_id"].GetString(),
                        Description = row["description"].GetString()
                    });
                }
            }
            return list;
        }
    }
}
