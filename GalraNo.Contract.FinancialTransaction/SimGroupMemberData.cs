using System;

namespace GalraNo.Contract.FinancialTransaction
{
    public class SimGroupMemberData
    {
        public Guid ServiceItemLibId { get; set; }
        public string ServiceItemId { get; set; }
        public int SequenceNumber { get; set; }
        public int Quantity { get; set; }
        public string FormType { get; set; }
        public string ServiceItemGroupName { get; set; }
    }
}
