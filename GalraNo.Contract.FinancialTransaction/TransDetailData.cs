using System;

namespace GalraNo.Contract.FinancialTransaction
{
    public class TransDetailData
    {
        public string SystemChargeCode { get; set; }
        public Guid TransId { get; set; }
        public Guid ChargeId { get; set; }
        public string PracticeId { get; set; }
        public Guid SourceId { get; set; }
        public string SourceType { get; set; }
        public string Description { get; set; }
        public decimal? AllowedAmt { get; set; }
        public decimal? PaidAmt { get; set; }
        public decimal? AdjustAmt { get; set; }
        public string TransStatus { get; set; }
        public Guid Reason { get; set; }
        public bool PostIndicator { get; set; }
        public bool RebillIndicator { get; set; }
        public string ReasonCodesDisplayOnly { get; set; }
        public decimal? DeductAmt { get; set; }
        public string Note { get; set; }
        public DateTime CreateTimestamp { get; set; }
        public int CreatedBy { get; set; }
        public DateTime ModifyTimestamp { get; set; }
        public int ModifiedBy { get; set; }
        public Guid OutsourceAgencyId { get; set; }
        public Guid BudgetId { get; set; }
        public Guid OptikOrderId { get; set; }
        public string LnLvlRemarks { get; set; }
        public string ClmRsnCdDisplayOnly { get; set; }
        public string DiscPercent { get; set; }
    }
}
