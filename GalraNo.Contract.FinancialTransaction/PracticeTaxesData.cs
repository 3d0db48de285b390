using System;

namespace GalraNo.Contract.FinancialTransaction
{
    public class PracticeTaxesData
    {
        public string PracticeId { get; set; }
        public bool EnableTaxChargesIndicator { get; set; }
        public Guid TaxRateLibraryId { get; set; }
        public bool EnableTaxExemptionIndicator { get; set; }
        public Guid TaxExemptionLibraryId { get; set; }
        public bool ApplyTaxesByRxStatusIndicator { get; set; }
        public bool ApplyTaxChargesAtLineItemIndicator { get; set; }
        public bool SummarizeTaxesWithLineItemsIndicator { get; set; }
        public bool RollUpTaxChargesOnCorrespIndicator { get; set; }
        public string RollUpCaption { get; set; }
        public bool HideTaxChargesOnClaimsIndicator { get; set; }
        public bool UseMasterTaxFileIndicator { get; set; }
    }
}
