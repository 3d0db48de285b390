using System;

namespace GalraNo.Contract.FinancialTransaction
{
    /// <summary>What charges hang on (an encounter or an invoice): its id, number, type ("V" or "I"), practice and primary payer.</summary>
    public class ChargeSourceData
    {
        public string EnterpriseId { get; set; }
        public string PracticeId { get; set; }
        public Guid SourceId { get; set; }
        public int SourceNumber { get; set; }
        public string SourceType { get; set; }
        public Guid? PrimaryPayer { get; set; }
    }
}
