using System;
using GalraNo.Core;
using GalraNo.Data;

namespace GalraNo.EMR.Data.Medication
{
    /// <summary>The chart medication's prescription as the refill screens compare it with a pharmacy's request.</summary>
    public partial class PatientMedication
    {
        /// <summary>"Y" when the prescription is to be dispensed as written (no substitution), else "N".</summary>
        public string DispenseAsWritten { get; set; }
        public string SigDescription { get; set; }
        public string RXQuantity { get; set; }
        public int GCN_SeqNo { get; set; }

        /// <summary>The medication is not stopped (no stop date, or one after today).</summary>
        public bool IsMedicationActive
        {
            get { return StopDate == DateTime.MinValue || StopDate.Date > DateTime.Today; }
        }

        /// <summary>The prescription as the medication screens hold it.</summary>
        public MedicationData CreateMedicationData()
        {
            Guid id;
            Guid.TryParse(UniqueID, out id);
            return new MedicationData
            {
                Id = id,
                PersonId = PersonID,
                EnterpriseId = EnterpriseID,
                PracticeId = PracticeID,
                BrandName = BrandName,
                GenericName = GenericName,
                HICL_SeqNo = HICL_SeqNo,
                GCN_SeqNo = GCN_SeqNo,
                NdcId = NDC_ID,
                SearchedMedName = SearchedMedicationName,
                RenewParentId = RenewParentID,
                SupervisingProviderID = SupervisingProviderID,
                Quantity = RXQuantity,
                ModifiedBy = ModifiedBy,
                PrescribeData = new PrescriptionData
                {
                    SelectedGenericInd = IsGenericSelected == "Y",
                    DateStopped = StopDate == DateTime.MinValue ? string.Empty : StopDate.ToString("yyyyMMdd"),
                    Quantity = RXQuantity,
                    RxComment = RxComment,
                    SigDesc = SigDescription ?? string.Empty,
                    DispenseAsWritten = DispenseAsWritten == "Y",
                    GenericOkInd = DispenseAsWritten != "Y"
                }
            };
        }
    }

    public partial class PatientMedicationLoader
    {
        /// <summary>The chart medication of that id with its prescription; null when there is none.</summary>
        public PatientMedication GetByUniqID(string uniqId)
        {
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            using (SmartDataTable table = new SmartDataTable("SELECT uniq_id, person_id, enterprise_id, practice_id, brand_name, generic_name, generic_ind, "
                + "hicl_seqno, ndc_id, medication_name, stop_date, daw_ind, sig_description, rx_quantity, gcn_seqno FROM patient_medication WHERE uniq_id = @uniq_id",
                client, new SmartParam("@uniq_id", new Guid(uniqId))))
            {
                if (table.Count == 0)
                    return null;
                SmartRow row = table[0];
                PatientMedication med = PatientMedication.FromRow(row);
                med.DispenseAsWritten = row["daw_ind"].GetString() == "Y" ? "Y" : "N";
                med.SigDescription = row["sig_description"].GetString();
                med.RXQuantity = row["rx_quantity"].GetString();
                med.GCN_SeqNo = row["gcn_seqno"].GetInt32Safe();
                return med;
            }
        }
    }
}
