using System;
using System.Collections.Generic;
using GalraNo.Core;
using GalraNo.Data;

namespace GalraNo.EMR.Data.Medication
{
    /// <summary>A medication on the patient's list (patient_medication) as the drug-utilisation review sees it.</summary>
    public partial class PatientMedication : MappableObject
    {
        public PatientMedication() { }

        /// <summary>The list entry of a prescribed medication.</summary>
        public PatientMedication(MedicationData med)
        {
            UniqueID = med.Id.ToString().ToUpper();
            PersonID = med.PersonId;
            EnterpriseID = med.EnterpriseId;
            PracticeID = med.PracticeId;
            BrandName = med.BrandName;
            GenericName = med.GenericName;
            HICL_SeqNo = med.HICL_SeqNo;
            NDC_ID = med.NdcId;
            SearchedMedicationName = med.SearchedMedName;
            RenewParentID = med.RenewParentId;
            SupervisingProviderID = med.SupervisingProviderID;
            if (med.PrescribeData != null)
            {
                StopDate = BaseDbHelper.ConvertMedDate(med.PrescribeData.DateStopped);
                RxComment = med.PrescribeData.RxComment;
                IneffectiveInd = med.PrescribeData.IneffectiveMedInd ? "Y" : "N";
            }
            ModifiedBy = med.ModifiedBy;
        }

        public string UniqueID { get; set; }
        public string PersonID { get; set; }
        public string EnterpriseID { get; set; }
        public string PracticeID { get; set; }
        public string BrandName { get; set; }
        public string GenericName { get; set; }
        /// <summary>"Y": the generic name is what the patient knows the drug by.</summary>
        public string GenericOrBrand { get; set; }
        public string IsGenericSelected { get; set; }
        public string ReprNDC_Indicator { get; set; }
        public string SearchedMedicationName { get; set; }
        public int HICL_SeqNo { get; set; }
        public string NDC_ID { get; set; }
        public string RenewParentID { get; set; }
        public string SupervisingProviderID { get; set; }
        public DateTime StopDate { get; set; }
        public string RxComment { get; set; }
        public string IneffectiveInd { get; set; }
        public int ModifiedBy { get; set; }

        /// <summary>Writes the entry (insert, or update of the row of that id).</summary>
        public bool Save()
        {
            if (string.IsNullOrEmpty(UniqueID))
                UniqueID = Guid.NewGuid().ToString().ToUpper();
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                SmartParam[] p =
                {
                    new SmartParam("@uniq_id", new Guid(UniqueID)), new SmartParam("@person_id", new Guid(PersonID)),
                    new SmartParam("@enterprise_id", EnterpriseID), new SmartParam("@practice_id", PracticeID),
                    new SmartParam("@brand_name", BrandName), new SmartParam("@generic_name", GenericName),
                    new SmartParam("@generic_ind", IsGenericSelected), new SmartParam("@hicl_seqno", HICL_SeqNo),
                    new SmartParam("@ndc_id", NDC_ID), new SmartParam("@medication_name", SearchedMedicationName ?? BrandName),
                    new SmartParam("@stop_date", StopDate == DateTime.MinValue ? (object)DBNull.Value : StopDate),
                    new SmartParam("@rx_comment", RxComment ?? string.Empty), new SmartParam("@ineffective_ind", IneffectiveInd ?? "N"),
                    new SmartParam("@modified_by", ModifiedBy)
                };
                if (client.ExecuteNonQuery("UPDATE patient_medication SET brand_name = @brand_name, generic_name = @generic_name, generic_ind = @generic_ind, "
                    + "hicl_seqno = @hicl_seqno, ndc_id = @ndc_id, medication_name = @medication_name, stop_date = @stop_date, rx_comment = @rx_comment, "
                    + "ineffective_ind = @ineffective_ind, modified_by = @modified_by, modify_timestamp = CURRENT_TIMESTAMP WHERE uniq_id = @uniq_id "
                    + "AND person_id = @person_id AND enterprise_id = @enterprise_id AND practice_id = @practice_id", p) == 0)
                {
                    client.ExecuteNonQuery("INSERT INTO patient_medication (uniq_id, person_id, enterprise_id, practice_id, brand_name, generic_name, "
                        + "generic_ind, hicl_seqno, ndc_id, medication_name, start_date, stop_date, rx_comment, ineffective_ind, modified_by) VALUES (@uniq_id, @person_id, "
                        + "@enterprise_id, @practice_id, @brand_name, @generic_name, @generic_ind, @hicl_seqno, @ndc_id, @medication_name, CURRENT_DATE, @stop_date, "
                        + "@rx_comment, @ineffective_ind, @modified_by)", p);
                }
            }
            return true;
        }

        internal static PatientMedication FromRow(SmartRow row)
        {
            return new PatientMedication
            {
                UniqueID = row["uniq_id"].GetString().ToUpper(),
                PersonID = row["person_id"].GetString(),
                EnterpriseID = row["enterprise_id"].GetString(),
                PracticeID = row["practice_id"].GetString(),
                BrandName = row["brand_name"].GetString(),
                GenericName = row["generic_name"].GetString(),
                GenericOrBrand = row["generic_ind"].GetString(),
                IsGenericSelected = row["generic_ind"].GetString(),
                HICL_SeqNo = row["hicl_seqno"].GetInt32(),
                NDC_ID = row["ndc_id"].GetString(),
                SearchedMedicationName = row["medication_name"].GetString(),
                StopDate = row["stop_date"].IsNull ? DateTime.MinValue : row["stop_date"].GetDateTime()
            };
        }
    }

    /// <summary>Reads the patient's medication list.</summary>
    public partial class PatientMedicationLoader
    {
        internal const string C_SELECT = "SELECT uniq_id, person_id, enterprise_id, practice_id, brand_name, generic_name, generic_ind, hicl_seqno, ndc_id, "
            + "medication_name, stop_date FROM patient_medication WHERE person_id = @person_id AND enterprise_id = @enterprise_id";

        /// <summary>The medications not stopped (stopped today counts as active when includeStoppedToday).</summary>
        public List<PatientMedication> GetActiveListByPatientID(string personId, string enterpriseId, bool includeStoppedToday)
        {
            List<PatientMedication> list = new List<PatientMedication>();
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            using (SmartDataTable table = new SmartDataTable(C_SELECT, client,
                new SmartParam("@person_id", new Guid(personId)), new SmartParam("@enterprise_id", enterpriseId)))
            {
                foreach (SmartRow row in table)
                {
                    PatientMedication med = PatientMedication.FromRow(row);
                    if (med.StopDate == DateTime.MinValue || med.StopDate.Date > DateTime.Now.Date
                        || (includeStoppedToday && med.StopDate.Date == DateTime.Now.Date))
                        list.Add(med);
                }
            }
            return list;
        }
    }
}
