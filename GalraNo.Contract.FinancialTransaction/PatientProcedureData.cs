using System;

namespace GalraNo.Contract.FinancialTransaction
{
    public class PatientProcedureData
    {
        public Guid UniqId { get; set; }
        public string EnterpriseId { get; set; }
        public string PracticeId { get; set; }
        public Guid? PersonId { get; set; }
        public Guid? EncounterId { get; set; }
        public Guid ServiceItemLibId { get; set; }
        public int? ServiceItemGroupSeqNum { get; set; }
        public string ServiceItemId { get; set; }
        public DateTime? ServiceDate { get; set; }
        public Guid? ProviderId { get; set; }
        public Guid? ReferringProviderId { get; set; }
        public string ReferringProviderName { get; set; }
        public Guid? AssistingProviderId { get; set; }
        public Guid? DiagnosisCodeLibId1 { get; set; }
        public Guid? DiagnosisCodeLibId2 { get; set; }
        public Guid? DiagnosisCodeLibId3 { get; set; }
        public Guid? DiagnosisCodeLibId4 { get; set; }
        public string PlaceOfService { get; set; }
        public int? Units { get; set; }
        public Guid? LocationId { get; set; }
        public Guid? PayerId { get; set; }
        public decimal? Amount { get; set; }
        public int? OldUniqueId { get; set; }
        public bool DeleteIndicator { get; set; }
        public int? CreatedBy { get; set; }
        public int ModifiedBy { get; set; }
        public DateTime CreateTimestamp { get; set; }
        public DateTime ModifyTimestamp { get; set; }
        public int? BaseUnit { get; set; }
        public bool AnesthesiaBillingIndicator { get; set; }
        public Guid? DiagnosisCodeLibId5 { get; set; }
        public Guid? DiagnosisCodeLibId6 { get; set; }
        public Guid? DiagnosisCodeLibId7 { get; set; }
        public Guid? DiagnosisCodeLibId8 { get; set; }
        public int CreateTimestampTz { get; set; }
        public int? ModifyTimestampTz { get; set; }
        public string AcceptAssignIndicator { get; set; }
        public string AltCode { get; set; }
        public string Cpt4CodeId { get; set; }
        public string DateResolved { get; set; }
        public string DiagnosisCodeId1 { get; set; }
        public string DiagnosisCodeId2 { get; set; }
        public string DiagnosisCodeId3 { get; set; }
        public string DiagnosisCodeId4 { get; set; }
        public string DiagnosisCodeId5 { get; set; }
        public string DiagnosisCodeId6 { get; set; }
        public string DiagnosisCodeId7 { get; set; }
        public string DiagnosisCodeId8 { get; set; }
        public string ModifierId1 { get; set; }
        public string ModifierId2 { get; set; }
        public string ModifierId3 { get; set; }
        public string ModifierId4 { get; set; }
        public string NationalDrugCode { get; set; }
        public string Note { get; set; }
        public string Quadrant { get; set; }
        public string RxOnFileIndicator { get; set; }
        public string ServiceItemDesc { get; set; }
        public string ServiceItemGroupName { get; set; }
        public string SourceProductId { get; set; }
        public string StartTime { get; set; }
        public string StopTime { get; set; }
        public string SuppressBillingInd { get; set; }
        public string Surface { get; set; }
        public string Tooth { get; set; }
        public string TotalTime { get; set; }
    }
}
