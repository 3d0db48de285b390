using System;

namespace GalraNo.Contract.FinancialTransaction
{
    public class TaxExemptionLocationDetailData
    {
        public Guid LibraryId { get; set; }
        public string Cpt4CodeId { get; set; }
        public DateTime EffectiveDate { get; set; }
        public DateTime ExpirationDate { get; set; }
        public bool Tax1Indicator { get; set; }
        public bool Tax2Indicator { get; set; }
        public bool Tax3Indicator { get; set; }
        public bool Tax4Indicator { get; set; }
    }
}
