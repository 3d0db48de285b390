using System;

namespace GalraNo.EMR.Data
{
    /// <summary>A provider at a practice: ids, NPI, taxonomy and the address a request sends.</summary>
    public partial class ProviderData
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
        public string AddressLine2 { get; set; }
        public string Phone { get; set; }
        public string PhoneExt { get; set; }
        public string Fax { get; set; }
        public string FaxExtras { get; set; }
        public string PracticeName { get; set; }
        /// <summary>The practice name a search looks for.</summary>
        public string ReferPracticeName { get; set; }
        public string EmailAddress { get; set; }
        public string DeaNbr { get; set; }
        public string StateLicenseNumber { get; set; }
        public string FirstName { get; set; }
        public string LastName { get; set; }
        public string MiddleName { get; set; }
        /// <summary>"First Middle Last".</summary>
        public string FullName
        {
            get { return string.Join(" ", new[] { FirstName, MiddleName, LastName }).Replace("  ", " ").Trim(); }
        }
    }
}
