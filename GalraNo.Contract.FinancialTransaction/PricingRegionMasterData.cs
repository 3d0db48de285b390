using System;

namespace GalraNo.Contract.FinancialTransaction
{
    public class PricingRegionMasterData
    {
        public Guid PricingRegionId { get; set; }
        public Guid ServiceItemLibraryId { get; set; }
        public string Description { get; set; }
        public bool DeleteIndicator { get; set; }
        public int CreatedBy { get; set; }
        public int ModifiedBy { get; set; }
        public DateTime CreateTimestamp { get; set; }
        public DateTime ModifyTimestamp { get; set; }
        public Guid LibraryId { get; set; }
    }
}
