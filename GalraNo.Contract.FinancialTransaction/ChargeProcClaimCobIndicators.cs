using System;

namespace GalraNo.Contract.FinancialTransaction
{
    /// <summary>A charge's per-COB claim indicators and the claim it is on.</summary>
    public class ChargeProcClaimCobIndicators
    {
        public Guid ChargeId { get; set; }
        public bool ProcClaimCob1Ind { get; set; }
        public bool ProcClaimCob2Ind { get; set; }
        public bool ProcClaimCob3Ind { get; set; }
        public Guid ClaimId { get; set; }
    }
}
