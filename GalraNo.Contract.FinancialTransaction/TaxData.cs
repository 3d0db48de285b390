using System;

namespace GalraNo.Contract.FinancialTransaction
{
    /// <summary>
    /// One tax on a charge: the tax slot (1-4) of the rate, the service item the tax is charged as and
    /// the amount (the charge amount at the rate, a percentage). TaxCharge is the charge made for it.
    /// </summary>
    public class TaxData
    {
        public TaxData(ChargeData originalCharge, int slot, string simCode, decimal taxRatePercent)
        {
            OriginalCharge = originalCharge;
            Slot = slot;
            SimCode = simCode;
            TaxRatePercent = taxRatePercent;
            Amount = Math.Round(originalCharge.Amt * taxRatePercent / 100m, 2, MidpointRounding.AwayFromZero);
        }

        public ChargeData OriginalCharge { get; set; }
        public ChargeData TaxCharge { get; set; }
        public int Slot { get; set; }
        public string SimCode { get; set; }
        public decimal TaxRatePercent { get; set; }
        public decimal Amount { get; set; }
        public bool Rollup { get; set; }
        public Guid TaxRateLibrary { get; set; }
    }
}
