using System;
using System.Xml.Serialization;
using GalraNo.EMR.Lab.Common.BusinessEntity.Orders;

namespace GalraNo.EMR.Lab.Common.BusinessEntity.MasterEntity.Rosetta
{
    /// <summary>One vaccine that an immunization registry reports for a patient (VXR ORC/RXA/RXR).</summary>
    public class ImportedVaccineRosettaExtension
    {
        public ImportedVaccineRosettaExtension()
        {
            ExternalProviderName = new NonPatientName();
            ExternalAdministeredByName = new NonPatientName();
        }

        public RegistryPerson PatientInfo { get; set; }

        public string ExternalEncounterID { get; set; }
        public Guid? GalraNoEncounterID { get; set; }
        public DateTime? EncounterDate { get; set; }

        /// <summary>The registry's location; carried into GalraNoLocationID (the interface is not serialized).</summary>
        [XmlIgnore]
        public ILocation ExternalLocation { get; set; }
        public Guid? GalraNoLocationID { get; set; }

        public string VFCCode { get; set; }
        public DateTime? VFCDate { get; set; }

        public string ExternalProviderID { get; set; }
        public NonPatientName ExternalProviderName { get; set; }
        public Guid? GalraNoProviderID { get; set; }
        public string ExternalAdministeredByID { get; set; }
        public NonPatientName ExternalAdministeredByName { get; set; }
        public int? GalraNoAdministeredByID { get; set; }

        public string VaccineSequence { get; set; }
        public DateTime? AdministrationDate { get; set; }
        public string CVXCode { get; set; }
        public string CVXDescription { get; set; }
        public string AlternateVaccineCode { get; set; }
        public string AlternateVaccineDescription { get; set; }
        public string AlternateVaccineCodeSystem { get; set; }
        public double? AdministeredAmount { get; set; }
        public string UnitsCode { get; set; }
        public string UnitsDesc { get; set; }
        public string UnitsCodeSystem { get; set; }
        public string AdministeredDosageFormCode { get; set; }
        public string AdministeredDosageFormDesc { get; set; }
        public string AdministeredDosageFormCodeSystem { get; set; }
        public string Strength { get; set; }
        public string StrengthUnitsCode { get; set; }
        public string StrengthUnitsDesc { get; set; }
        public string StrengthUnitsCodeSystem { get; set; }
        public string Comment { get; set; }
        public string LotNumer { get; set; }
        public DateTime? ExpirationDate { get; set; }
        public string BrandName { get; set; }
        public string MVXCode { get; set; }
        public string ManufacturerName { get; set; }
        public string RefusalReasonCode { get; set; }
        public string RefusalReasonDesc { get; set; }
        public string RefusalReasonCodeSystem { get; set; }
        public string IndicationCode { get; set; }
        public string IndicationDesc { get; set; }
        public string IndicationCodeSystem { get; set; }
        public string RouteCode { get; set; }
        public string RouteDesc { get; set; }
        public string RouteCodeSystem { get; set; }
        public string SiteCode { get; set; }
        public string SiteDesc { get; set; }
        public string SiteCodeSystem { get; set; }
        public OrderedVaccineStatus CompletionStatus { get; set; }
        public string ActionCode { get; set; }
        public string ImmunizationSource { get; set; }
    }
}
