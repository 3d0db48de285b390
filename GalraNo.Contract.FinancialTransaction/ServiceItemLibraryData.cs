using System;

namespace GalraNo.Contract.FinancialTransaction
{
    /// <summary>A service-item library chosen for a source, with the alert to show where it is a fallback.</summary>
    public class ServiceItemLibraryData
    {
        public Guid SimLib { get; set; }
        public string Alert { get; set; }
    }
}
