using System;
using System.Collections.Generic;
using GalraNo.Core;
using GalraNo.Data;
using GalraNo.EMR.Cache;
using GalraNo.EMR.Data.Medication.Preference;

namespace GalraNo.EMR.Data.Medication
{
    /// <summary>Medication look-ups over patient_medication and the drug tables.</summary>
    public partial class MedicationDbHelper
    {
        /// <summary>Whether the patient's chart is kept enterprise-wide (the patient's own choice, else the enterprise's), so no entry counts as recorded elsewhere.</summary>
        public bool GetEnterpriseChart(string enterpriseId, string personId)
        {
            Guid id;
            if (!Guid.TryParse(personId, out id))
                return false;
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                SmartValue v = client.ExecuteSmartValue("SELECT COALESCE((SELECT enterprise_chart_ind FROM patient_enterprise_chart WHERE enterprise_id = @enterprise_id "
                    + "AND person_id = @person_id), (SELECT enterprise_chart_ind FROM enterprise_prefs WHERE enterprise_id = @enterprise_id2))",
                    new SmartParam("@enterprise_id", enterpriseId), new SmartParam("@person_id", id), new SmartParam("@enterprise_id2", enterpriseId));
                return !v.IsNull && v.ToString() == "Y";
            }
        }

        /// <summary>The patient's whole medication list.</summary>
        public List<PatientMedication> GetAllPatientMedications(string personId, string enterpriseId)
        {
            List<PatientMedication> list = new List<PatientMedication>();
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            using (SmartDataTable table = new SmartDataTable(PatientMedicationLoader.C_SELECT, client,
                new SmartParam("@person_id", new Guid(personId)), new SmartParam("@enterprise_id", enterpriseId)))
            {
                foreach (SmartRow row in table)
                    list.Add(PatientMedication.FromRow(row));
            }
            return list;
        }

        /// <summary>Fills the medication's NDC (and drug sequence numbers) from its drug id (drug_mstr).</summary>
        public void SetMedicationNDC_ID(ref MedicationData med)
        {
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            using (SmartDataTable table = new SmartDataTable("SELECT ndc_id, hicl_seqno, gcn_seqno FROM drug_mstr WHERE medid = @medid",
                client, new SmartParam("@medid", med.MedId)))
            {
                if (table.Count == 0)
                    return;
                med.NdcId = table[0]["ndc_id"].GetString();
                med.HICL_SeqNo = table[0]["hicl_seqno"].GetInt32();
                med.GCN_SeqNo = table[0]["gcn_seqno"].GetInt32();
            }
        }
    }

    /// <summary>Medication settings of the session (or of the given state: PersonId, EnterpriseId, PracticeId, UserId).</summary>
    public partial interface IMedicationData
    {
        DrugInteractionPreference GetDIXPreference();
    }

    public partial class MedicationDataBO : IMedicationData
    {
        private readonly string m_enterpriseId;
        private readonly string m_practiceId;
        private readonly string m_userId;
        /// <summary>The state given (null: the session's); its PersonId is read only where a patient is needed.</summary>
        private readonly object m_envState;

        public MedicationDataBO()
        {
            m_enterpriseId = CurrentEnv.enterprise_id;
            m_practiceId = CurrentEnv.practice_id;
            m_userId = CurrentEnv.user_id;
        }

        public MedicationDataBO(dynamic envState)
        {
            m_enterpriseId = envState.EnterpriseId;
            m_practiceId = envState.PracticeId;
            m_userId = envState.UserId;
            m_envState = envState;
        }

        public MedicationDataBO(Type boType, dynamic envState) : this((object)envState)
        {
        }

        /// <summary>The user's drug-utilisation review settings.</summary>
        public DrugInteractionPreference GetDIXPreference()
        {
            int userId;
            int.TryParse(m_userId, out userId);
            return new PreferenceLoader().GetByUserID(userId, m_enterpriseId, m_practiceId);
        }
    }
}
