using System;
using System.Collections.Generic;
using GalraNo.Core;
using GalraNo.Data;
using GalraNo.EMR.Cache;
using GalraNo.EMR.Data.Medication.DrugInteraction;

namespace GalraNo.EMR.Data.Medication
{
    public partial interface IMedicationData
    {
        List<DrugInteractionProblem> GetDIXProblemList(string ndcId);
        MedicationData LoadPatientDataByUniqID(string medicationId);
        bool IsRenewalLimitSet(string medicationId);
    }

    public partial class MedicationDataBO
    {
        private string PersonId
        {
            get { return m_envState != null ? (string)((dynamic)m_envState).PersonId : CurrentEnv.person_id; }
        }

        /// <summary>The drug-drug findings of the drug of that NDC against the patient's active medications (the preferences' checks).</summary>
        public List<DrugInteractionProblem> GetDIXProblemList(string ndcId)
        {
            List<DrugInteractionProblem> problems = new List<DrugInteractionProblem>();
            GalraNo.EMR.Data.Medication.Sig.Medication drug = new GalraNo.EMR.Data.Medication.Sig.MedicationLoader().GetByNDC_ID(ndcId);
            if (drug == null || drug.HICL_SeqNo == 0 || string.IsNullOrEmpty(PersonId))
                return problems;
            DrugInteractionValidation validation = new DrugInteractionValidation(m_enterpriseId, m_practiceId, PersonId, m_userId);
            validation.Drug2DrugCheck(GetDIXPreference(), PersonId, drug.HICL_SeqNo, ref problems);
            return problems;
        }

        /// <summary>The prescription of that id; null when there is none.</summary>
        public MedicationData LoadPatientDataByUniqID(string medicationId)
        {
            return new MedicationDbHelper().GetMedicationDetailByUniqID(medicationId);
        }

        /// <summary>Whether the prescription limits its renewals (patient_medication.limit_refills_ind 'Y').</summary>
        public bool IsRenewalLimitSet(string medicationId)
        {
            Guid id;
            if (!Guid.TryParse(medicationId, out id))
                return false;
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            using (SmartDataTable table = new SmartDataTable("SELECT limit_refills_ind FROM patient_medication WHERE uniq_id = @uniq_id", client,
                new SmartParam("@uniq_id", id)))
            {
                return table.Count > 0 && table[0]["limit_refills_ind"].GetString() == "Y";
            }
        }
    }

    public partial class MedicationDbHelper
    {
        /// <summary>The prescription of that id (whoever's it is), or null.</summary>
        public MedicationData GetMedicationDetailByUniqID(string medicationId)
        {
            Guid id;
            if (!Guid.TryParse(medicationId, out id))
                return null;
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            using (SmartDataTable table = new SmartDataTable("SELECT " + C_MED_COLUMNS + "FROM patient_medication WHERE uniq_id = @uniq_id",
                client, new SmartParam("@uniq_id", id)))
            {
                return table.Count == 0 ? null : ReadMedication(table[0]);
            }
        }
    }
}
