using System;

namespace GalraNo.Contract.FinancialTransaction
{
    public class TaxExemptionStateFinancialClassData
    {
        public Guid LibraryId { get; set; }
        public string State { get; set; }
        public Guid FinancialClassId { get; set; }
    }
}
