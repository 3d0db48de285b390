using System;

namespace GalraNo.EMR.Data
{
    /// <summary>A provider at a practice: ids, NPI, taxonomy and the address a request sends.</summary>
    public class ProviderData
    {
        public Guid Id { get; set; }
        public string EnterpriseId { get; set; }
        public string PracticeId { get; set; }
        public string NationalProviderId { get; set; }
        public string TaxonomyCode { get; set; }
        public string AddressLine1 { get; set; }
        public string City { get; set; }
        public string State { get; set; }
        public string Zip { get; set; }
    }
}
