using System;

namespace GalraNo.Contract.FinancialTransaction
{
    public class TaxRateMasterData
    {
        public Guid LibraryId { get; set; }
        public Guid TaxRateId { get; set; }
        public DateTime EffectiveDate { get; set; }
        public DateTime ExpirationDate { get; set; }
        public string Description { get; set; }
        public string Cpt4CodeId { get; set; }
        public decimal TaxRatePerc { get; set; }
        public bool DeleteIndicator { get; set; }
        public bool PayerExcludeIndicator { get; set; }
        public bool SimExcludeIndicator { get; set; }
        public bool IncludeSelfPayEncounterIndicator { get; set; }
        public string SelfPayEncounterMode { get; set; }
        public int SeqNumber { get; set; }
        public DateTime CreateTimestamp { get; set; }
        public int CreatedBy { get; set; }
        public DateTime ModifyTimestamp { get; set; }
        public int ModifiedBy { get; set; }
        public bool Addtl1TaxRateIndicator { get; set; }
        public decimal Addtl1TaxRatePerc { get; set; }
        public string Addtl1Cpt4CodeId { get; set; }
        public bool Addtl2TaxRateIndicator { get; set; }
        public decimal Addtl2TaxRatePerc { get; set; }
        public string Addtl2Cpt4CodeId { get; set; }
        public bool Addtl3TaxRateIndicator { get; set; }
        public decimal Addtl3TaxRatePerc { get; set; }
        public string Addtl3Cpt4CodeId { get; set; }
        public bool UseLocationTaxMasterIndicator { get; set; }
    }
}
