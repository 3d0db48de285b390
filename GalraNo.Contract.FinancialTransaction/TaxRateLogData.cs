using System;

namespace GalraNo.Contract.FinancialTransaction
{
    /// <summary>A row of tax_rate_log: the rate a tax charge was made at.</summary>
    public class TaxRateLogData
    {
        public TaxRateLogData()
        {
        }

        /// <summary>The log row of a tax whose charge has been made (TaxCharge set).</summary>
        public TaxRateLogData(TaxData tax)
        {
            ChargeData charge = tax.TaxCharge;
            TaxRateLogId = Guid.NewGuid();
            PracticeId = charge.PracticeId;
            SourceId = charge.SourceId;
            LinkId = charge.LinkId;
            ChargeId = charge.ChargeId;
            ProcessType = (tax.Rollup ? ChargeData.TaxMode.Rollup : ChargeData.TaxMode.LineItem).ToString();
            PersonId = charge.PersonId;
            Cpt4CodeId = charge.Cpt4CodeId;
            ServiceItemId = charge.ServiceItemId;
            ServiceItemLibId = charge.ServiceItemLibraryId;
            PayerId = tax.OriginalCharge.PrimaryPayer;
            TaxRateLibId = tax.TaxRateLibrary;
            TaxRatePercent = tax.TaxRatePercent;
            ChargeAmt = tax.Amount;
            AddtlTaxInd = tax.Slot > 1;
            CreatedBy = charge.CreatedBy;
            ModifiedBy = charge.ModifiedBy;
        }

        public Guid TaxRateLogId { get; set; }
        public string PracticeId { get; set; }
        public Guid SourceId { get; set; }
        public Guid? LinkId { get; set; }
        public Guid ChargeId { get; set; }
        public string ProcessType { get; set; }
        public Guid PersonId { get; set; }
        public string Cpt4CodeId { get; set; }
        public string ServiceItemId { get; set; }
        public Guid? ServiceItemLibId { get; set; }
        public Guid? PayerId { get; set; }
        public Guid TaxRateLibId { get; set; }
        public Guid? TaxRateId { get; set; }
        public DateTime? EffDate { get; set; }
        public DateTime? ExpDate { get; set; }
        public decimal TaxRatePercent { get; set; }
        public decimal ChargeAmt { get; set; }
        public bool AddtlTaxInd { get; set; }
        public int CreatedBy { get; set; }
        public int ModifiedBy { get; set; }
    }
}
