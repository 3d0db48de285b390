using System;
using System.Collections;
using System.Collections.Generic;

namespace GalraNo.EMR.Data.Medication
{
    /// <summary>A prescribed medication: what an e-coupon request sends and the coupons it gets back.</summary>
    public partial class MedicationData
    {
        public Guid Id { get; set; }
        public string LocationId { get; set; }
        public string NdcId { get; set; }
        public string Quantity { get; set; }
        public int Refills { get; set; }
        public bool IsRenewed { get; set; }
        /// <summary>Notes of the patient savings program whose coupon is attached.</summary>
        public string ECouponNote { get; set; }
        /// <summary>Coupons and savings cards to print with the prescription.</summary>
        public List<PrintableDocument> PrintableDocuments { get; set; }
        /// <summary>Set once a patient savings program request was sent for this medication.</summary>
        public bool WasPatientSavingsProgramRequested { get; set; }

        public string PersonId { get; set; }
        public string EnterpriseId { get; set; }
        public string PracticeId { get; set; }
        public string ProviderId { get; set; }
        public string EncId { get; set; }
        public string MedId { get; set; }
        public string BrandName { get; set; }
        public string GenericName { get; set; }
        public string SearchedMedName { get; set; }
        public int HICL_SeqNo { get; set; }
        public int GCN_SeqNo { get; set; }
        public string RenewParentId { get; set; }
        public string SupervisingProviderID { get; set; }
        /// <summary>The prescription; a new medication starts with an empty one, which its callers fill.</summary>
        public PrescriptionData PrescribeData { get; set; } = new PrescriptionData();
        /// <summary>The findings of the last drug-utilisation review of this prescription.</summary>
        public List<GalraNo.EMR.Data.Medication.DrugInteraction.DrugInteractionProblem> DrugInteractionList { get; set; }
        public string DurAuditId { get; set; }
        public int DurAuditMask { get; set; }

        public MED_STATUS Status { get; set; }
        public string NdcDescription { get; set; }
        public string SearchedMedDescription { get; set; }
        public string OriginalRxNdc { get; set; }
        public string DeaId { get; set; }
        public bool IsControlledSubstance { get; set; }
        public bool IsEncounterLocked { get; set; }
        public bool NeedToSend { get; set; }
        public bool CanDelegateFax { get; set; } = true;
        public SendMethodEnum SendMethod { get; set; }
        public RxNote[] RxNotes { get; set; }
        public GalraNo.EMR.Data.Diagnosis.IDiagnosisData Diagnosis1Info { get; set; }
        public GalraNo.EMR.Data.Diagnosis.IDiagnosisData Diagnosis2Info { get; set; }
        public GalraNo.EMR.Data.Diagnosis.IDiagnosisData Diagnosis3Info { get; set; }
        public EncounterEligibilityData EncounterEligibilityData { get; set; }
        public string EncounterCreatingProviderID { get; set; }
        public string EncounterCreatingLocationID { get; set; }
        public string DateLastRefilled { get; set; }
        public string OrgRefills { get; set; }
        public string RefillsRemaining { get; set; }
        /// <summary>The formulary status; none (empty) until a formulary check sets it, as the audit trails read it.</summary>
        public string FormuStatus { get; set; } = string.Empty;
        public string FormularyId { get; set; }
        public string FormuOverrideCode { get; set; }
        public string FormuOverrideText { get; set; }
        public string PBM_Id { get; set; }
        public string SendAuditId { get; set; } = string.Empty;
        public string LastAuditType { get; set; }
        public string OldUniqId { get; set; }
        public bool PrintSpanishInd { get; set; }
        public string SourceProductID { get; set; } = string.Empty;
        public int CreatedBy { get; set; }
        public int ModifiedBy { get; set; }
        public DateTime CreateTimestamp { get; set; }
        public DateTime ModifyTimestamp { get; set; }
        public int CreateTimestampTimeZone { get; set; }
        public int ModifyTimestampTimeZone { get; set; }

        /// <summary>The medications of a list, as an array; null for an empty list.</summary>
        public static MedicationData[] BuildArray(ArrayList list)
        {
            if (list == null || list.Count == 0)
                return null;
            return (MedicationData[])list.ToArray(typeof(MedicationData));
        }

        /// <summary>The patient-list entry of this prescription.</summary>
        public PatientMedication CreatePatientMedication()
        {
            PatientMedication med = new PatientMedication(this);
            if (PrescribeData != null)
                med.IsGenericSelected = PrescribeData.SelectedGenericInd ? "Y" : "N";
            return med;
        }
    }

    /// <summary>A document printed with a prescription (an e-coupon or savings card image).</summary>
    public class PrintableDocument
    {
        public byte[] DocumentImage { get; set; }
        public string DocumentSouce { get; set; }
        public string DocumentType { get; set; }
        public string DocumentName { get; set; }
        public string DocumentFormat { get; set; }
        public string TransactionId { get; set; }
        public string ProgramId { get; set; }
    }

    /// <summary>How a medication is prescribed.</summary>
    public class PrescriptionData
    {
        /// <summary>Takes the quantity when MedicationData.ValidateQuantity accepts it (text allowed when allowNonNumeric).</summary>
        public bool SetQuantity(string quantity, bool allowNonNumeric)
        {
            string error;
            if (!MedicationData.ValidateQuantity(quantity, allowNonNumeric, out error, false))
                return false;
            Quantity = quantity;
            return true;
        }

        public bool SelectedGenericInd { get; set; }
        public bool Reprndc { get; set; }
        public string StartDate { get; set; }
        public string DateStopped { get; set; }
        public string Refills { get; set; }
        public string Quantity { get; set; }
        public string RxComment { get; set; }
        public string Units { get; set; }
        public string RxUnitCode { get; set; }
        public string Form { get; set; }
        public string Dose { get; set; }
        public double Duration { get; set; }
        public string SigCodes { get; set; } = string.Empty;
        public string SigDesc { get; set; } = string.Empty;
        public bool PrnInd { get; set; }
        public string PrnReason { get; set; } = string.Empty;
        public string RxSpecialInstruction { get; set; } = string.Empty;
        public bool DispenseAsWritten { get; set; }
        public bool GenericOkInd { get; set; }
        public bool PrescribedElseInd { get; set; }
        public bool SamplesInd { get; set; }
        public string LotNumber { get; set; }
        public string ExpirationDate { get; set; }
        public bool PriorAuthInd { get; set; }
        public string PriorAuthId { get; set; }
        public string PriorAuthDate { get; set; }
        public bool LimitRefillsInd { get; set; }
        public int LimitRefillsCount { get; set; }
        public string LimitRefillsDate { get; set; }
        public bool PrivacyInd { get; set; }
        public bool IneffectiveMedInd { get; set; }
        public string FormularyDetailData { get; set; }
        public string FormularySummaryData { get; set; }
        public string CustomDosageId { get; set; }
        public string FdbDosageId { get; set; } = string.Empty;
        public string PedOrderId { get; set; }
        public DosageOrder DosageOrder { get; set; }
    }
}
