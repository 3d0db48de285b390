using System;

namespace GalraNo.Contract.FinancialTransaction
{
    public class SimGroupData
    {
        public Guid ServiceItemLibraryId { get; set; }
        public string ServiceItemGroupName { get; set; }
        public string Description { get; set; }
        public string Form { get; set; }
        public bool DeleteIndicator { get; set; }
        public DateTime CreateTimestamp { get; set; }
        public int CreatedBy { get; set; }
        public DateTime ModifyTimestamp { get; set; }
        public int ModifiedBy { get; set; }
        public bool HideMembersIndicator { get; set; }
    }
}
