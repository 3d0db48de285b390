using System;

namespace GalraNo.Contract.FinancialTransaction
{
    public class EmployerMasterData
    {
        public Guid EmployerId { get; set; }
        public string Name { get; set; }
        public string Phone { get; set; }
        public string PhoneExt { get; set; }
        public string Fax { get; set; }
        public string EmailAddress { get; set; }
        public string AddressLine1 { get; set; }
        public string AddressLine2 { get; set; }
        public string City { get; set; }
        public string State { get; set; }
        public string Zip { get; set; }
        public Guid CountyId { get; set; }
        public Guid CountryId { get; set; }
        public string ContactLastName { get; set; }
        public string ContactFirstName { get; set; }
        public string ContactMiddleName { get; set; }
        public string ContactPhone { get; set; }
        public string ContactPhoneExt { get; set; }
        public string SecConLastName { get; set; }
        public string SecConFirstName { get; set; }
        public string SecConMiddleName { get; set; }
        public string SecConPhone { get; set; }
        public string SecConPhoneExt { get; set; }
        public string SecAddressLine1 { get; set; }
        public string SecAddressLine2 { get; set; }
        public string SecCity { get; set; }
        public string SecState { get; set; }
        public string SecZip { get; set; }
        public Guid SecCountyId { get; set; }
        public Guid SecCountryId { get; set; }
        public string TypeOfBusiness { get; set; }
        public string ExternalId { get; set; }
        public string Note { get; set; }
        public bool DeleteIndicator { get; set; }
        public int CreatedBy { get; set; }
        public int ModifiedBy { get; set; }
        public DateTime CreateTimestamp { get; set; }
        public DateTime ModifyTimestamp { get; set; }
        public bool TaxExemptIndicator { get; set; }
    }
}
