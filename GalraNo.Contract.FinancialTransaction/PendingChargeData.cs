using System;

namespace GalraNo.Contract.FinancialTransaction
{
    public class PendingChargeData
    {
        public string PracticeId { get; set; }
        public Guid UniqueId { get; set; }
        public Guid EncounterId { get; set; }
        public DateTime CreateTimestamp { get; set; }
        public int CreatedBy { get; set; }
        public DateTime ModifyTimestamp { get; set; }
        public int ModifiedBy { get; set; }
    }
}
