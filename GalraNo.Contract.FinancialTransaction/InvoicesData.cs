using System;

namespace GalraNo.Contract.FinancialTransaction
{
    public class InvoicesData : ChargeSourceData
    {
        public Guid InvoiceId { get; set; }
        public bool InvoiceTaxRateIndicator { get; set; }
        public bool TaxRateIndicator { get; set; }
        public DateTime CreateTimestamp { get; set; }

    }
}
