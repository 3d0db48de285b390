using System;

namespace GalraNo.Contract.FinancialTransaction
{
    public class SimGroupLocationPayerDATA
    {
        public Guid ServiceItemLibId { get; set; }
        public string ServiceItemGroupName { get; set; }
        public Guid LocationId { get; set; }
        public Guid PayerId { get; set; }
        public bool AllLocationIndicator { get; set; }
        public bool AllPayerIndicator { get; set; }
        public DateTime CreateTimestamp { get; set; }
        public int CreatedBy { get; set; }
        public DateTime ModifyTimestamp { get; set; }
        public int ModifiedBy { get; set; }
    }
}
