using System;

namespace GalraNo.Contract.FinancialTransaction
{
    public class TransactionData
    {
        public Guid TransId { get; set; }
        public string PracticeId { get; set; }
        public Guid SourceId { get; set; }
        public string SourceType { get; set; }
        public string BatchNumber { get; set; }
        public DateTime BatchDate { get; set; }
        public decimal BatchItemNumber { get; set; }
        public Guid PersonId { get; set; }
        public Guid InsuredPersonId { get; set; }
        public Guid PayerId { get; set; }
        public DateTime TranDate { get; set; }
        public string Type { get; set; }
        public decimal TranAmt { get; set; }
        public Guid TranCodeId { get; set; }
        public decimal BilledAmt { get; set; }
        public decimal ApprovedAmt { get; set; }
        public string Source { get; set; }
        public bool PostIndicator { get; set; }
        public DateTime PostDate { get; set; }
        public string TrackingDesc40 { get; set; }
        public Guid TransferId { get; set; }
        public string TransferType { get; set; }
        public Guid LinkId { get; set; }
        public DateTime ClosingDate { get; set; }
        public DateTime OverrideClosingDate { get; set; }
        public string ReasonCodesDisplayOnly { get; set; }
        public Guid PersonPayerId { get; set; }
        public bool AltPayerIndicator { get; set; }
        public Guid AltReqBothPaymentsId { get; set; }
        public DateTime CreateTimestamp { get; set; }
        public int CreatedBy { get; set; }
        public DateTime ModifyTimestamp { get; set; }
        public int ModifiedBy { get; set; }
        public bool EraPostIndicator { get; set; }
        public string ResubmissionReferenceNumber { get; set; }
        public Guid ReversalTransId { get; set; }
        public string ClmLvlRemarks { get; set; }
        public string TransactionNotes { get; set; }
    }
}
