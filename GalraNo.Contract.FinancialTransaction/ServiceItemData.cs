using System;

namespace GalraNo.Contract.FinancialTransaction
{
    /// <summary>
    /// A service item (SIM) with its prices, and the context it is priced in: source, enterprise,
    /// practice, provider, payer, location, library and date. The context ids are fields, so the
    /// encounter overrides can be applied to them by reference. Audit gathers the lookup's steps.
    /// </summary>
    public class ServiceItemData
    {
        public enum SourceTypeEnum
        {
            None,
            Encounter,
            Invoice,
            PatientEncounter,
            ServiceItemLibPreference
        }

        public enum LibrarySource
        {
            NA,
            Unknown,
            Primary,
            Alternate,
            ServiceItemDataEnterpriseSimLibrary,
            ServiceItemPracticePreferencesSimLibrary
        }

        public string EnterpriseId;
        public string PracticeId;
        public Guid ProviderId;
        public Guid PayerId;
        public Guid LocationId;

        public Audit Audit { get; set; } = new Audit();
        public Guid SourceId { get; set; }
        public SourceTypeEnum SourceType { get; set; }
        public DateTime ServiceDate { get; set; }
        public Guid PricingRegionLibraryId { get; set; }
        public LibrarySource ServiceItemLibrarySource { get; set; }
        public Guid SimLibraryId { get; set; }
        public string ServiceItemDescription { get; set; }
        public decimal? FacilityPrice { get; set; }
        public decimal? NonFacilityPrice { get; set; }
        public string PlaceOfService { get; set; }
        public string CPT4Code { get; set; }
        public int? DefQuantity { get; set; }
        public string ModifierId1 { get; set; }
        public string ModifierId2 { get; set; }
        public decimal? UserDefinedNonFacilityPrice1 { get; set; }
        public decimal? UserDefinedFacilityPrice1 { get; set; }
        public decimal? UserDefinedNonFacilityPrice2 { get; set; }
        public decimal? UserDefinedFacilityPrice2 { get; set; }
        public decimal? UnassignedBenefitsPrice { get; set; }
        public decimal? UnassignedBenefitsFacilityPrice { get; set; }
        public DateTime EffectiveDate { get; set; }
        public DateTime ExpirationDate { get; set; }
        public string Narrative { get; set; }
        public string CPT4Description { get; set; }
        public bool RentalIndicator { get; set; }
        public string RentalDurationPerUnit { get; set; }
        public bool DefSuppressBillingInd { get; set; }
        public bool PatientResponsibilityInd { get; set; }
        public string NationalDrugCode { get; set; }
        public string ComponentCode { get; set; }
        public string SIMForm { get; set; }
        public int? BaseUnit { get; set; }
        public string AnesthesiaBillingInd { get; set; }
        public string BehavioralBillingInd { get; set; }
        public string PlaceOfServiceDescription { get; set; }
        public string ServiceItemId { get; set; }
        public string TypeOfService { get; set; }
        public string RevenueCode { get; set; }
        public string ExceptionOrigin { get; set; }
        public Guid SimExceptionID { get; set; }
        public string AssignBenefitsCode { get; set; }
        public decimal Price { get; set; }
        public decimal? UserDefinedPrice1 { get; set; }
        public decimal? UserDefinedPrice2 { get; set; }
        public DateTime EncounterTimeStamp { get; set; }

        /// <summary>Records the step with the context the item is priced in.</summary>
        public void AuditProperties(string message)
        {
            Audit.entries.Add(new Audit.AuditInformation(Audit.TYPE.Parameters, new
            {
                Message = message,
                EnterpriseId,
                PracticeId,
                SourceId,
                SourceType,
                ServiceItemId,
                SimLibraryId,
                ProviderId,
                PayerId,
                LocationId,
                ServiceDate
            }));
        }
    }
}
