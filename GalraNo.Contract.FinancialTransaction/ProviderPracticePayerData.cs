using System;

namespace GalraNo.Contract.FinancialTransaction
{
    public class ProviderPracticePayerData
    {
        public Guid ProviderId { get; set; }
        public string PracticeId { get; set; }
        public Guid LocationId { get; set; }
        public Guid PayerId { get; set; }
        public DateTime EffectiveDate { get; set; }
        public DateTime ExpDate { get; set; }
        public Guid GroupId { get; set; }
        public string ProviderNumber { get; set; }
        public string ReferringNumber { get; set; }
        public string AddressLine1 { get; set; }
        public string AddressLine2 { get; set; }
        public string City { get; set; }
        public string State { get; set; }
        public string Zip { get; set; }
        public Guid CountryId { get; set; }
        public Guid CountyId { get; set; }
        public string NameOrg { get; set; }
        public string ProviderSiteId { get; set; }
        public Guid SuperbillBodyImageId { get; set; }
        public string OptClaimValue1 { get; set; }
        public string OptClaimValue2 { get; set; }
        public Guid ServiceItemLibraryId { get; set; }
        public Guid SimExceptionId { get; set; }
        public Guid ContractId { get; set; }
        public Guid ContractExceptionId { get; set; }
        public string ProvLocCd { get; set; }
        public string CliaNumber { get; set; }
        public string SuspendedEffectiveDate { get; set; }
        public Guid TaxonomyId { get; set; }
        public bool DefaultPayerIndicator { get; set; }
        public bool DefaultLocationIndicator { get; set; }
        public Guid SubmitterGroupId { get; set; }
        public DateTime CreateTimestamp { get; set; }
        public int CreatedBy { get; set; }
        public DateTime ModifyTimestamp { get; set; }
        public int ModifiedBy { get; set; }
        public bool SuperviseExceptionIndicator { get; set; }
        public bool EnableRtaIndicator { get; set; }
        public bool BillSsnIndicator { get; set; }
    }
}
