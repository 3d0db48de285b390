using System;

namespace GalraNo.Contract.FinancialTransaction
{
    public class TaxExemptionStateSimStatusData
    {
        public Guid LibraryId { get; set; }
        public string State { get; set; }
        public string SimCode { get; set; }
        public DateTime EffectiveDate { get; set; }
        public DateTime ExpirationDate { get; set; }
        public bool TaxExemptionAlwaysIndicator { get; set; }
        public bool TaxExemptionRxOnFileIndicator { get; set; }
    }
}
